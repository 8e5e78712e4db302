// Stand-in for IBM's Informix .NET provider, written for this project: IfxParameter, a command parameter
// bound by position to a ? marker; turned into an Npgsql parameter when the command runs.
using System;
using System.Data;
using System.Data.Common;
using Npgsql;

namespace IBM.Data.Informix
{
    public sealed class IfxParameter : DbParameter
    {
        private IfxType _ifxType = IfxType.VarChar;
        private bool _typeSet;
        private string _name = string.Empty;
        private string _sourceColumn = string.Empty;
        private object _value;

        public IfxParameter() { }

        public IfxParameter(string name, IfxType type)
        {
            ParameterName = name;
            IfxType = type;
        }

        public IfxParameter(string name, object value)
        {
            ParameterName = name;
            Value = value;
        }

        /// <summary>The declared Informix type; when never set, Npgsql infers the type from the value.</summary>
        public IfxType IfxType
        {
            get => _ifxType;
            set { _ifxType = value; _typeSet = true; }
        }

        internal bool HasDeclaredType => _typeSet;

        public override DbType DbType
        {
            get => _typeSet ? IfxTypeMap.ToDbType(_ifxType) : DbType.String;
            set { _ifxType = IfxTypeMap.FromDbType(value); _typeSet = true; }
        }

        public override void ResetDbType()
        {
            _ifxType = IfxType.VarChar;
            _typeSet = false;
        }

        /// <summary>
        /// Direction, Size, Precision and Scale are only stored, because ToNpgsql passes none of
        /// them to Npgsql. Output parameters therefore get no value back, unlike with the real
        /// provider.
        /// </summary>
        public override ParameterDirection Direction { get; set; } = ParameterDirection.Input;
        public override bool IsNullable { get; set; } = true;

        public override string ParameterName
        {
            get => _name;
            set => _name = value ?? string.Empty;
        }

        public override string SourceColumn
        {
            get => _sourceColumn;
            set => _sourceColumn = value ?? string.Empty;
        }

        public override bool SourceColumnNullMapping { get; set; }
        public override DataRowVersion SourceVersion { get; set; } = DataRowVersion.Current;
        public override int Size { get; set; }
        public override byte Precision { get; set; }
        public override byte Scale { get; set; }

        public override object Value
        {
            get => _value;
            set => _value = value;
        }

        public override string ToString() => _name;

        /// <summary>The positional Npgsql parameter (no name) that carries this parameter's value.</summary>
        internal NpgsqlParameter ToNpgsql(int position)
        {
            var np = new NpgsqlParameter();
            object v = _value;
            if (v == null || v is DBNull)
            {
                v = DBNull.Value;
            }
            else if (_typeSet)
            {
                try
                {
                    v = IfxTypeMap.ConvertValue(v, _ifxType);
                }
                catch (Exception ex) when (ex is FormatException || ex is InvalidCastException || ex is OverflowException)
                {
                    throw new IfxException("Parameter " + position + (_name.Length > 0 ? " (" + _name + ")" : "") +
                                           ": value '" + v + "' cannot be used as " + _ifxType + ": " + ex.Message, ex);
                }
            }
            else if (v is Guid g)
            {
                // Object ids are text on the server; compare them as text.
                v = g.ToString();
            }

            if (_typeSet) np.NpgsqlDbType = IfxTypeMap.ToNpgsql(_ifxType);
            np.Value = v;
            return np;
        }
    }
}
