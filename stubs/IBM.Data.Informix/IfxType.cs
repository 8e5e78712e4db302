// Stand-in for IBM's Informix .NET provider, written for this project: the IfxType enum
// (the provider's column/parameter types) and how each maps onto a PostgreSQL type through Npgsql.
using System;
using System.Data;
using System.Globalization;
using NpgsqlTypes;

namespace IBM.Data.Informix
{
    /// <summary>Informix data types a parameter can be declared with.</summary>
    public enum IfxType
    {
        BigInt = 1,
        BigSerial,
        Blob,
        Boolean,
        Byte,
        Char,
        Clob,
        Date,
        DateTime,
        Decimal,
        Float,
        Int8,
        Integer,
        Int = Integer,
        LVarChar,
        Money,
        NChar,
        NVarChar,
        Serial,
        Serial8,
        SmallFloat,
        SmallInt,
        Text,
        VarChar,
    }

    /// <summary>Mapping of IfxType onto Npgsql types, DbType and CLR values.</summary>
    internal static class IfxTypeMap
    {
        internal static NpgsqlDbType ToNpgsql(IfxType type)
        {
            switch (type)
            {
                case IfxType.Char:
                case IfxType.VarChar:
                case IfxType.NChar:
                case IfxType.NVarChar:
                case IfxType.LVarChar:
                case IfxType.Text:
                case IfxType.Clob:
                    return NpgsqlDbType.Text;
                case IfxType.SmallInt:
                    return NpgsqlDbType.Smallint;
                case IfxType.Integer:
                case IfxType.Serial:
                    return NpgsqlDbType.Integer;
                case IfxType.BigInt:
                case IfxType.Int8:
                case IfxType.Serial8:
                case IfxType.BigSerial:
                    return NpgsqlDbType.Bigint;
                case IfxType.Decimal:
                case IfxType.Money:
                    return NpgsqlDbType.Numeric;
                case IfxType.Float:
                    return NpgsqlDbType.Double;
                case IfxType.SmallFloat:
                    return NpgsqlDbType.Real;
                case IfxType.Boolean:
                    return NpgsqlDbType.Boolean;
                case IfxType.DateTime:
                    return NpgsqlDbType.Timestamp;
                case IfxType.Date:
                    return NpgsqlDbType.Date;
                case IfxType.Byte:
                case IfxType.Blob:
                    return NpgsqlDbType.Bytea;
                default:
                    return NpgsqlDbType.Text;
            }
        }

        internal static DbType ToDbType(IfxType type)
        {
            switch (type)
            {
                case IfxType.Char:
                case IfxType.NChar:
                    return DbType.StringFixedLength;
                case IfxType.SmallInt: return DbType.Int16;
                case IfxType.Integer:
                case IfxType.Serial: return DbType.Int32;
                case IfxType.BigInt:
                case IfxType.Int8:
                case IfxType.Serial8:
                case IfxType.BigSerial: return DbType.Int64;
                case IfxType.Decimal: return DbType.Decimal;
                case IfxType.Money: return DbType.Currency;
                case IfxType.Float: return DbType.Double;
                case IfxType.SmallFloat: return DbType.Single;
                case IfxType.Boolean: return DbType.Boolean;
                case IfxType.DateTime: return DbType.DateTime;
                case IfxType.Date: return DbType.Date;
                case IfxType.Byte:
                case IfxType.Blob: return DbType.Binary;
                default: return DbType.String;
            }
        }

        internal static IfxType FromDbType(DbType type)
        {
            switch (type)
            {
                case DbType.AnsiStringFixedLength:
                case DbType.StringFixedLength: return IfxType.Char;
                case DbType.Byte:
                case DbType.SByte:
                case DbType.Int16: return IfxType.SmallInt;
                case DbType.UInt16:
                case DbType.Int32: return IfxType.Integer;
                case DbType.UInt32:
                case DbType.Int64:
                case DbType.UInt64: return IfxType.BigInt;
                case DbType.Decimal:
                case DbType.VarNumeric: return IfxType.Decimal;
                case DbType.Currency: return IfxType.Money;
                case DbType.Double: return IfxType.Float;
                case DbType.Single: return IfxType.SmallFloat;
                case DbType.Boolean: return IfxType.Boolean;
                case DbType.Date: return IfxType.Date;
                case DbType.DateTime:
                case DbType.DateTime2: return IfxType.DateTime;
                case DbType.Binary: return IfxType.Blob;
                default: return IfxType.VarChar;
            }
        }

        /// <summary>Turns a caller's value (often a string, as the program passes "1" for a SmallInt)
        /// into the CLR type Npgsql expects for the declared IfxType.</summary>
        internal static object ConvertValue(object value, IfxType type)
        {
            var inv = CultureInfo.InvariantCulture;
            switch (ToNpgsql(type))
            {
                case NpgsqlDbType.Text:
                    return value is string ? value : Convert.ToString(value, inv);
                case NpgsqlDbType.Smallint:
                    return value is string s16 ? short.Parse(s16.Trim(), NumberStyles.Integer, inv) : Convert.ToInt16(value, inv);
                case NpgsqlDbType.Integer:
                    return value is string s32 ? int.Parse(s32.Trim(), NumberStyles.Integer, inv) : Convert.ToInt32(value, inv);
                case NpgsqlDbType.Bigint:
                    return value is string s64 ? long.Parse(s64.Trim(), NumberStyles.Integer, inv) : Convert.ToInt64(value, inv);
                case NpgsqlDbType.Numeric:
                    return value is string sd ? decimal.Parse(sd.Trim(), NumberStyles.Number, inv) : Convert.ToDecimal(value, inv);
                case NpgsqlDbType.Double:
                    return value is string sf ? double.Parse(sf.Trim(), NumberStyles.Float, inv) : Convert.ToDouble(value, inv);
                case NpgsqlDbType.Real:
                    return value is string sr ? float.Parse(sr.Trim(), NumberStyles.Float, inv) : Convert.ToSingle(value, inv);
                case NpgsqlDbType.Boolean:
                    return ToBoolean(value);
                case NpgsqlDbType.Timestamp:
                case NpgsqlDbType.Date:
                    {
                        var dt = value is DateTime d ? d : Convert.ToDateTime(value, inv);
                        // Npgsql refuses UTC-kind values for "timestamp without time zone".
                        return dt.Kind == DateTimeKind.Utc ? DateTime.SpecifyKind(dt, DateTimeKind.Unspecified) : dt;
                    }
                case NpgsqlDbType.Bytea:
                    return value is byte[] ? value : throw new InvalidCastException("A byte array is needed for a binary parameter.");
                default:
                    return value;
            }
        }

        private static bool ToBoolean(object value)
        {
            if (value is bool b) return b;
            if (value is string s)
            {
                switch (s.Trim().ToLowerInvariant())
                {
                    case "1": case "t": case "true": case "y": case "yes": return true;
                    case "0": case "f": case "false": case "n": case "no": case "": return false;
                }
                throw new FormatException("'" + s + "' is not a boolean value.");
            }
            return Convert.ToBoolean(value, CultureInfo.InvariantCulture);
        }
    }
}
