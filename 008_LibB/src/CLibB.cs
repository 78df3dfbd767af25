/*
 * Keeps a text and a counter, starting as "InitialB" and 8264, which read-write properties can
 * replace and TestB joins into one string.
 */
using System;

namespace LibB
{
    public class CLibB
    {
        protected string m_chaineB;
        protected int m_cptB;

        public CLibB()
        {
            m_chaineB = "InitialB";
            m_cptB = 8264;
        }

        /// <summary>
        /// With the starting values this returns "InitialB 8264"; a null text gives " 8264".
        /// </summary>
        public string TestB()
        {
            return m_chaineB+" "+m_cptB.ToString();
        }

        public int CptB
        {
            get { return m_cptB; }
            set { m_cptB = value; }
        }
        public String ChaineB
        {
            get { return m_chaineB; }
            set { m_chaineB = value; }
        }
    }
}
