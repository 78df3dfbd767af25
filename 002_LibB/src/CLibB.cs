/*
 * Keeps a text value and a counter, starting as "InitialB" and 8264, which callers read or replace
 * through properties and which TestB joins.
 */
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
        /// With the constructor's values this returns "InitialB 8264", and it reflects later
        /// changes made through the properties.
        /// </summary>
        public string TestB()
        {
            return m_chaineB + " " + m_cptB.ToString();
        }

        public int CptB
        {
            get
            {
                return m_cptB;
            }

            set
            {
                m_cptB = value;
            }
        }
        public string ChaineB
        {
            get
            {
                return m_chaineB;
            }

            set
            {
                m_chaineB = value;
            }
        }

    }
}
