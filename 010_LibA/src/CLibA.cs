/*
 * Holds a text and a counter that properties can change, and formats the two together as one
 * string.
 */
using System;

namespace LibA
{
  public  class CLibA
    {
        protected string m_chaineA;
        protected int m_cptA;

        public CLibA()
        {
            m_chaineA = "InitialA";
            m_cptA = 8263;
        }

		/// <summary>
		/// Joins the text and the counter with one space, so the constructor defaults give
		/// "InitialA 8263".
		/// </summary>
		public string TestA()
		{
			return m_chaineA + " " + Convert.ToString(m_cptA);
		}
		public int CptA
		{
			get
			{
				return m_cptA;
			}
			set
			{
				m_cptA = value;
			}
		}
		public string ChaineA
		{
			get
			{
				return m_chaineA;
			}
			set
			{
				m_chaineA = value;
			}
		}

    }
}
