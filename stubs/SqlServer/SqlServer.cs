// Stand-in for SQL Server's in-process provider and its attributes, over PostgreSQL through Npgsql.
using Npgsql;

namespace System.Data.Sql
{
    public class SqlFuncAttribute : Attribute { }
    public class SqlProcedureAttribute : Attribute { }

    public class SqlTriggerAttribute : Attribute
    {
        public SqlTriggerAttribute(string name, string target, string events) { }
    }
}

namespace System.Data.SqlServer
{
    public enum TriggerAction { Delete }

    public class SqlTriggerContext { public TriggerAction TriggerAction; }

    public class SqlConnection
    {
        internal readonly NpgsqlConnection Npgsql = new NpgsqlConnection(
            Environment.GetEnvironmentVariable("SQLCONTEXT") ?? "Host=localhost;Username=postgres");

        internal SqlConnection() => Npgsql.Open();
    }

    public static class SqlContext
    {
        /// <summary>
        /// This stub opens one shared connection for the process, from SQLCONTEXT or a local
        /// PostgreSQL default; in SQL Server, context commands run in the caller's own session.
        /// </summary>
        static readonly SqlConnection connection = new SqlConnection();

        // Set by the host while it fires a trigger.
        public static SqlTriggerContext TriggerContext;

        public static SqlTriggerContext GetTriggerContext() => TriggerContext;

        public static SqlConnection GetConnection() => connection;

        public static SqlCommand GetCommand() => new SqlCommand { Connection = connection.Npgsql };

        public static SqlPipe GetPipe() => new SqlPipe();
    }

    public class SqlCommand : NpgsqlCommand
    {
        public new SqlDataReader ExecuteReader() => new SqlDataReader { Reader = base.ExecuteReader() };
    }

    public class SqlDataReader : IDisposable
    {
        internal NpgsqlDataReader Reader;

        public object this[int i] => Reader[i];

        public bool Read() => Reader.Read();

        public void Dispose() => Reader.Dispose();
    }

    // Sends the rows to the caller: one line a row on standard output, the values separated by |.
    public class SqlPipe
    {
        public void Send(SqlDataReader reader)
        {
            while (reader.Read())
            {
                var values = new object[reader.Reader.FieldCount];
                reader.Reader.GetValues(values);
                Console.WriteLine(string.Join("|", values));
            }
        }
    }
}
