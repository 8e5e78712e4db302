// Stand-in for IBM's Informix .NET provider, written for this project: IfxException, thrown for every
// error that the PostgreSQL stand-in (or Npgsql) reports; its Message carries the server's message.
using System;
using System.Data.Common;
using Npgsql;

namespace IBM.Data.Informix
{
    [Serializable]
    public sealed class IfxException : DbException
    {
        public IfxException() { }

        public IfxException(string message) : base(message) { }

        public IfxException(string message, Exception innerException) : base(message, innerException)
        {
            if (innerException is PostgresException pe) SqlState = pe.SqlState;
        }

        /// <summary>The SQLSTATE of the PostgreSQL error, when the server reported one.</summary>
        public string SqlState { get; private set; }

        /// <summary>Turns an Npgsql / PostgreSQL error into an IfxException (other exceptions come back unchanged).</summary>
        internal static Exception From(Exception ex)
        {
            switch (ex)
            {
                case IfxException _:
                    return ex;
                case PostgresException pe:
                    {
                        var text = pe.MessageText;
                        if (!string.IsNullOrEmpty(pe.Detail)) text += " (" + pe.Detail + ")";
                        return new IfxException(text, pe);
                    }
                case NpgsqlException ne:
                    return new IfxException(ne.Message, ne);
                default:
                    return ex;
            }
        }
    }
}
