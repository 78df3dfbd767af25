/*
 * Keeps a text and a counter that callers can read or replace through properties, and joins them
 * into one string on request.
 */
using System;

namespace LibA {
    public class CLibA
    {
        protected string m_chaineA;
        protected int m_cptA;

        /// <summary>
        /// Constructeur
        /// </summary>
        public CLibA()
        {
            m_chaineA = "InitialA";
            m_cptA = 8263; /// Compteur de la classe CLibA
        }

        /// <summary>
        ///  Le test de la library A
        /// </summary>
        public string TestA() {
            // The text and counter are joined with one space; with the constructor's values this
            // gives "InitialA 8263".
            return m_chaineA + " " + m_cptA.ToString();
        }

        public Int32 CptA {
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
            // Any value is stored as given; a null text adds nothing to TestA's result.
            set
            {
                m_chaineA = value;
            }
        }
    }
}
