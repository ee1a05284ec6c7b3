/*
 * Two SQL routines: a function summing 1 through its argument, and a procedure that inserts a
 * PerfDemo row and then sends the rows matching the id to the caller.
 */
using System;
using System.Data.Sql;
using System.Data.SqlServer;
using System.Data.SqlTypes;

namespace Demo_6
{
public class CMyNetSeries 
{
 [System.Data.Sql.SqlFunc]
 public static	  SqlInt64   MyNetSeries (SqlInt32 value)
	{
	   int    i;
	double dd = 0;

	     // Zero or negative input skips the loop and gives 0; for 4, dd is 4+3+2+1 = 10.
	     for (i = value.Value; i > 0 ; i--)	
             {
	           dd += i;
	     }
 return  new SqlInt64(Convert.ToInt64(System.Math.Round(dd)));
	}
} 

public class CMyNETDA
{
[System.Data.Sql.SqlProcedure]
public static void DATNET(int id)
{
using(SqlCommand Cmd =SqlContext.GetCommand())
{

   Cmd.CommandText= "Insert into PerfDemo values ('new value "+ id+"')";

   Cmd.ExecuteNonQuery();

    Cmd.CommandText = "Select * from PerfDemo Where a = "+id;
    using (SqlDataReader reader = Cmd.ExecuteReader())
    {
          SqlPipe pipe = SqlContext.GetPipe();

          pipe.Send(reader);
    }
}
}
}
}
