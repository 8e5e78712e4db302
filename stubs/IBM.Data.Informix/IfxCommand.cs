// Stand-in for IBM's Informix .NET provider, written for this project: IfxCommand translates the
// Informix statement text (see SqlTranslator) and runs it as an NpgsqlCommand, binding the first N
// parameters by position to the N ? markers (further parameters are ignored).
using System;
using System.Data;
using System.Data.Common;
using Npgsql;

namespace IBM.Data.Informix
{
    public sealed class IfxCommand : DbCommand
    {
        private string _commandText = string.Empty;
        private IfxConnection _connection;
        private DbTransaction _transaction;
        private readonly IfxParameterCollection _parameters = new IfxParameterCollection();
        private int _commandTimeout = 30;
        private CommandType _commandType = CommandType.Text;
        private volatile NpgsqlCommand _running;

        public IfxCommand() { }

        public IfxCommand(string cmdText)
        {
            CommandText = cmdText;
        }

        public IfxCommand(string cmdText, IfxConnection connection)
        {
            CommandText = cmdText;
            Connection = connection;
        }

        public override string CommandText
        {
            get => _commandText;
            set => _commandText = value ?? string.Empty;
        }

        public override int CommandTimeout
        {
            get => _commandTimeout;
            set
            {
                if (value < 0) throw new ArgumentOutOfRangeException(nameof(value));
                _commandTimeout = value;
            }
        }

        /// <summary>
        /// CommandType is kept but never read when the command is built, so StoredProcedure or
        /// TableDirect text still runs as plain SQL, unlike the real provider.
        /// </summary>
        public override CommandType CommandType
        {
            get => _commandType;
            set => _commandType = value;
        }

        public new IfxConnection Connection
        {
            get => _connection;
            set => _connection = value;
        }

        protected override DbConnection DbConnection
        {
            get => _connection;
            set
            {
                if (value != null && !(value is IfxConnection))
                    throw new ArgumentException("An IfxCommand needs an IfxConnection.");
                _connection = (IfxConnection)value;
            }
        }

        public new IfxParameterCollection Parameters => _parameters;

        protected override DbParameterCollection DbParameterCollection => _parameters;

        protected override DbTransaction DbTransaction
        {
            get => _transaction;
            set => _transaction = value;
        }

        public override bool DesignTimeVisible { get; set; } = true;

        public override UpdateRowSource UpdatedRowSource { get; set; } = UpdateRowSource.None;

        public new IfxParameter CreateParameter() => new IfxParameter();

        protected override DbParameter CreateDbParameter() => CreateParameter();

        public override void Cancel()
        {
            try { _running?.Cancel(); } catch { /* nothing to cancel */ }
        }

        /// <summary>
        /// Does nothing here, whereas the real provider prepares the statement on the server; each
        /// Execute call builds a new NpgsqlCommand instead.
        /// </summary>
        public override void Prepare() { }

        public override int ExecuteNonQuery()
        {
            using (var cmd = BuildNpgsqlCommand())
            {
                _running = cmd;
                try { return cmd.ExecuteNonQuery(); }
                catch (Exception ex) { throw Map(ex); }
                finally { _running = null; }
            }
        }

        public override object ExecuteScalar()
        {
            using (var cmd = BuildNpgsqlCommand())
            {
                _running = cmd;
                try { return cmd.ExecuteScalar(); }
                catch (Exception ex) { throw Map(ex); }
                finally { _running = null; }
            }
        }

        public new IfxDataReader ExecuteReader() => (IfxDataReader)ExecuteDbDataReader(CommandBehavior.Default);

        public new IfxDataReader ExecuteReader(CommandBehavior behavior) => (IfxDataReader)ExecuteDbDataReader(behavior);

        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior)
        {
            var cmd = BuildNpgsqlCommand();
            try
            {
                return new IfxDataReader(cmd.ExecuteReader(behavior), cmd);
            }
            catch (Exception ex)
            {
                cmd.Dispose();
                throw Map(ex);
            }
        }

        /// <summary>Builds the NpgsqlCommand: translated text, positional parameters, timeout.</summary>
        internal NpgsqlCommand BuildNpgsqlCommand()
        {
            if (_connection == null) throw new InvalidOperationException("The IfxCommand has no Connection.");
            var text = SqlTranslator.Translate(_commandText, out var markers);
            if (markers > _parameters.Count)
                throw new IfxException("The statement has " + markers + " ? markers but only " + _parameters.Count +
                                       " parameters were given: " + _commandText);
            var cmd = new NpgsqlCommand(text, _connection.Inner)
            {
                CommandTimeout = _commandTimeout,
            };
            if (_transaction is NpgsqlTransaction tx) cmd.Transaction = tx;
            try
            {
                for (var i = 0; i < markers; i++)
                    cmd.Parameters.Add(_parameters[i].ToNpgsql(i + 1));
            }
            catch
            {
                cmd.Dispose();
                throw;
            }
            return cmd;
        }

        private static Exception Map(Exception ex) => IfxException.From(ex);
    }
}
