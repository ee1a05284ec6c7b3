using System.Data;
using System.Data.SqlTypes;
using System.Data.SqlServer;


namespace Demo2{
    public class Demo2
    {
        #region MyFunctions
        /// <summary>
        /// Inserts the given string as a new demo2 row, then sends every row of demo2 back to the
        /// caller as a result set.
        /// </summary>
        public static SqlInt32 InsertRow(SqlString value)
        {
            SqlConnection SqlConnection1 = SqlContext.GetConnection();
            SqlCommand SqlCommand1;
            SqlDataReader SqlDataReader1;

            SqlCommand1 = SqlContext.GetCommand();
            SqlCommand1.CommandText = "Insert into demo2 values (@value)";
            IDbDataParameter valueParameter = SqlCommand1.CreateParameter();
            valueParameter.ParameterName = "@value";
            valueParameter.Value = value.ToString();
            SqlCommand1.Parameters.Add(valueParameter);
            SqlCommand1.ExecuteNonQuery();
            // The same command is reused for the select, so the insert's parameter is cleared
            // first.
            SqlCommand1.Parameters.Clear();
            SqlCommand1.CommandText = "select * from demo2";

            SqlPipe sqlP = SqlContext.GetPipe();

            SqlDataReader1 = SqlCommand1.ExecuteReader();

            // Send streams the reader's rows to the client as a result set; the reader is disposed
            // once they have been sent.
            sqlP.Send(SqlDataReader1);
            SqlDataReader1.Dispose();

            // The caller always gets a null return code.
            return SqlInt32.Null;

        }
        #endregion

    }
}
