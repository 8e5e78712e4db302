// Stand-in for IBM's Informix .NET provider, written for this project: IfxDataAdapter fills DataSets and
// DataTables by running the translated command through an NpgsqlDataAdapter. Column names come back as
// PostgreSQL gives them (lower case).
using System;
using System.Data;
using System.Data.Common;
using Npgsql;

namespace IBM.Data.Informix
{
    public sealed class IfxDataAdapter : DbDataAdapter
    {
        public IfxDataAdapter() { }

        public IfxDataAdapter(IfxCommand selectCommand)
        {
            SelectCommand = selectCommand;
        }

        public IfxDataAdapter(string selectCommandText, IfxConnection selectConnection)
        {
            SelectCommand = new IfxCommand(selectCommandText, selectConnection);
        }

        public new IfxCommand SelectCommand
        {
            get => (IfxCommand)base.SelectCommand;
            set => base.SelectCommand = value;
        }

        public new IfxCommand InsertCommand
        {
            get => (IfxCommand)base.InsertCommand;
            set => base.InsertCommand = value;
        }

        public new IfxCommand UpdateCommand
        {
            get => (IfxCommand)base.UpdateCommand;
            set => base.UpdateCommand = value;
        }

        public new IfxCommand DeleteCommand
        {
            get => (IfxCommand)base.DeleteCommand;
            set => base.DeleteCommand = value;
        }

        protected override int Fill(DataSet dataSet, int startRecord, int maxRecords, string srcTable,
            IDbCommand command, CommandBehavior behavior)
        {
            // For an IfxCommand the behavior argument is not passed on, and the inner adapter's
            // FillError is not forwarded to handlers on this adapter, unlike the real provider.
            if (!(command is IfxCommand ifx)) return base.Fill(dataSet, startRecord, maxRecords, srcTable, command, behavior);
            using (var npgCmd = ifx.BuildNpgsqlCommand())
            using (var adapter = MakeAdapter(npgCmd))
            {
                try { return adapter.Fill(dataSet, startRecord, maxRecords, srcTable); }
                catch (Exception ex) { throw IfxException.From(ex); }
            }
        }

        protected override int Fill(DataTable[] dataTables, int startRecord, int maxRecords,
            IDbCommand command, CommandBehavior behavior)
        {
            if (!(command is IfxCommand ifx)) return base.Fill(dataTables, startRecord, maxRecords, command, behavior);
            using (var npgCmd = ifx.BuildNpgsqlCommand())
            using (var adapter = MakeAdapter(npgCmd))
            {
                try { return adapter.Fill(startRecord, maxRecords, dataTables); }
                catch (Exception ex) { throw IfxException.From(ex); }
            }
        }

        private NpgsqlDataAdapter MakeAdapter(NpgsqlCommand cmd)
        {
            var adapter = new NpgsqlDataAdapter(cmd)
            {
                AcceptChangesDuringFill = AcceptChangesDuringFill,
                ContinueUpdateOnError = ContinueUpdateOnError,
                FillLoadOption = FillLoadOption,
                MissingMappingAction = MissingMappingAction,
                MissingSchemaAction = MissingSchemaAction,
                ReturnProviderSpecificTypes = ReturnProviderSpecificTypes,
            };
            foreach (DataTableMapping m in TableMappings)
                adapter.TableMappings.Add((DataTableMapping)((ICloneable)m).Clone());
            return adapter;
        }
    }
}
