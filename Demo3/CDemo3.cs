/*
 * Computes an MD5 digest of a SQL string's UTF-8 bytes and returns it as uppercase hexadecimal
 * text, passing SQL NULL through unchanged.
 */
using System.Data;
using System.Data.SqlClient;
using System.Data.Sql;
using System.Data.SqlTypes;
using System.Text;
using System.Security.Cryptography;

namespace Demo3
{
    //  https://docs.microsoft.com/en-us/sql/relational-databases/clr-integration-database-objects-user-defined-functions/clr-user-defined-functions
    public class CDemo3
    {
        /// <summary>
        /// https://docs.microsoft.com/en-us/sql/relational-databases/clr-integration-database-objects-user-defined-functions/clr-user-defined-functions
        /// </summary>
        [SqlFunc]
        public static SqlString CalcHash(SqlString value)
        {
            // A NULL input yields NULL instead of a hash.
            if (value.IsNull)
                return SqlString.Null;
            // UTF-8 fixes which bytes are hashed, so non-ASCII characters contribute their
            // multi-byte encodings.
            byte[] buf = System.Text.Encoding.UTF8.GetBytes(value.ToString());
            MD5 md5 = new MD5CryptoServiceProvider();

            byte[] hash = md5.ComputeHash(buf);
            StringBuilder sb = new StringBuilder(hash.Length);

            // Each byte becomes two uppercase hex digits, for example 0x0A gives "0A", so a
            // 16-byte MD5 digest gives 32 characters.
            for (int i = 0; i != hash.Length; ++i)
                sb.Append(hash[i].ToString("X2"));

            return new SqlString(sb.ToString());
        }//End Function CalcHash

    }
}
