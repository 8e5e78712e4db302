// Stand-in for IBM's Informix .NET provider, written for this project: IfxConnection takes an
// Informix-style connection string (Host, Service = port, Database, UID, Pwd; other keys ignored)
// and opens an NpgsqlConnection to the PostgreSQL stand-in of the directory database.
using System;
using System.Data;
using System.Data.Common;
using System.Globalization;
using Npgsql;

namespace IBM.Data.Informix
{
    public sealed class IfxConnection : DbConnection
    {
        private string _connectionString = string.Empty;
        private NpgsqlConnection _inner;
        private string _database = string.Empty;
        private string _host = string.Empty;

        public IfxConnection() { }

        public IfxConnection(string connectionString)
        {
            ConnectionString = connectionString;
        }

        public override string ConnectionString
        {
            get => _connectionString;
            set
            {
                if (_inner != null && _inner.State != ConnectionState.Closed)
                    throw new InvalidOperationException("The connection string cannot be changed while the connection is open.");
                _connectionString = value ?? string.Empty;
                DropInner();
            }
        }

        public override string Database => _inner != null && _inner.State == ConnectionState.Open ? _inner.Database : _database;

        public override string DataSource => _host;

        public override string ServerVersion =>
            _inner != null && _inner.State == ConnectionState.Open ? _inner.ServerVersion : string.Empty;

        public override ConnectionState State => _inner?.State ?? ConnectionState.Closed;

        /// <summary>
        /// Always 15 here, whatever timeout the connection string names, and no timeout key reaches
        /// Npgsql; the real provider takes the value from the connection string.
        /// </summary>
        public override int ConnectionTimeout => 15;

        /// <summary>The Npgsql connection behind this one (made when first needed, not opened).</summary>
        internal NpgsqlConnection Inner
        {
            get
            {
                if (_inner == null)
                {
                    _inner = new NpgsqlConnection(ToNpgsqlConnectionString(_connectionString));
                    _inner.StateChange += (s, e) => OnStateChange(e);
                }
                return _inner;
            }
        }

        public override void Open()
        {
            try
            {
                Inner.Open();
            }
            catch (Exception ex)
            {
                var mapped = IfxException.From(ex);
                if (mapped == ex) throw;
                throw mapped;
            }
        }

        public override void Close()
        {
            _inner?.Close();
        }

        public override void ChangeDatabase(string databaseName)
        {
            Inner.ChangeDatabase(databaseName);
            _database = databaseName;
        }

        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel)
        {
            try
            {
                // Returns Npgsql's own transaction rather than an IfxTransaction as the real
                // provider does; IfxCommand passes a transaction on only when it is an
                // NpgsqlTransaction.
                return Inner.BeginTransaction(isolationLevel);
            }
            catch (Exception ex)
            {
                var mapped = IfxException.From(ex);
                if (mapped == ex) throw;
                throw mapped;
            }
        }

        public new IfxCommand CreateCommand() => new IfxCommand { Connection = this };

        protected override DbCommand CreateDbCommand() => CreateCommand();

        protected override void Dispose(bool disposing)
        {
            if (disposing) DropInner();
            base.Dispose(disposing);
        }

        private void DropInner()
        {
            if (_inner == null) return;
            var old = _inner;
            _inner = null;
            old.Dispose();
        }

        /// <summary>Maps the Informix keys onto an Npgsql connection string.</summary>
        private string ToNpgsqlConnectionString(string informix)
        {
            var src = new DbConnectionStringBuilder();
            try
            {
                src.ConnectionString = informix;
            }
            catch (ArgumentException ex)
            {
                throw new IfxException("Invalid connection string: " + ex.Message, ex);
            }

            var dst = new NpgsqlConnectionStringBuilder();
            string Get(params string[] keys)
            {
                foreach (var k in keys)
                    if (src.TryGetValue(k, out var v) && v != null && v.ToString().Length > 0)
                        return v.ToString();
                return null;
            }

            var host = Get("Host");
            if (host != null) dst.Host = host;
            _host = host ?? string.Empty;

            var service = Get("Service");
            if (service != null)
            {
                // The real provider also accepts a service name here, not only a port.
                if (!int.TryParse(service.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out var port))
                    throw new IfxException("The Service value '" + service + "' must be a port number for this stand-in.");
                dst.Port = port;
            }

            var db = Get("Database", "DB");
            if (db != null) dst.Database = db;
            _database = db ?? string.Empty;

            var user = Get("UID", "User ID");
            if (user != null) dst.Username = user;

            var pwd = Get("Pwd", "Password");
            if (pwd != null) dst.Password = pwd;

            return dst.ConnectionString;
        }
    }
}
