// Stand-in for SQL Server as the host: calls the parts, and fires LogDelete on a delete from BaseTable.
using System;
using System.Data.SqlServer;
using System.Linq;

static class SqlHost
{
    static void Main(string[] args)
    {
        switch (args[0])
        {
            case "CalcHash": Console.WriteLine(Demo3.CDemo3.CalcHash(args[1])); break;
            case "MyNetSeries": Console.WriteLine(Demo_6.CMyNetSeries.MyNetSeries(int.Parse(args[1]))); break;
            case "InsertRow": Console.WriteLine(Demo2.Demo2.InsertRow(args[1])); break;
            case "DATNET": Demo_6.CMyNETDA.DATNET(int.Parse(args[1])); break;
            case "delete":
                SqlCommand cmd = SqlContext.GetCommand();
                // SQL Server hands deleted rows to a trigger itself; this stub first copies them
                // into a temporary Deleted table.
                cmd.CommandText = "create temp table Deleted as with d as (delete from BaseTable where id = any(@ids) returning *) select * from d";
                cmd.Parameters.AddWithValue("ids", args.Skip(1).Select(int.Parse).ToArray());
                cmd.ExecuteNonQuery();
                SqlContext.TriggerContext = new SqlTriggerContext { TriggerAction = TriggerAction.Delete };
                SqlServerProject1.CLogDelete.LogDelete();
                break;
        }
    }
}
