/*
 * Holds six integers and converts them to and from a comma-separated string, such as
 * "4,8,15,16,23,42".
 */
using System;
using System.Data.SqlTypes;

namespace Demo5
{
    public class Lottery
    {
        public int m_n1, m_n2, m_n3, m_n4, m_n5, m_n6;

        public static Lottery Parse(SqlString value)
        {
            // Values past the sixth are ignored, and fewer than six throw on indexing.
            int[] n = Array.ConvertAll(value.Value.Split(','), int.Parse);
            return new Lottery { m_n1 = n[0], m_n2 = n[1], m_n3 = n[2], m_n4 = n[3], m_n5 = n[4], m_n6 = n[5] };
        }

        public override string ToString() => string.Join(",", m_n1, m_n2, m_n3, m_n4, m_n5, m_n6);
    }
}
