/*
 * Groups a list of Hyresgäst and a list of Company behind read/write properties that store and
 * return the same list references.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using System.Security.Cryptography;

namespace eavt35
{
    public class Parties
    {
        /// <summary>
        /// Neither list is created here, so both stay null until a caller assigns them.
        /// </summary>
        private List<Hyresgäst> _privates;
		private List<Company> _companies;
			

			public List<Hyresgäst> privates
        {
            get
            {
                return _privates;
            }
            set
            {
                _privates = value;
            }
        }

        public List<Company> companies
        {
            get
            {
                return _companies;
            }
            set
            {
                _companies = value;
            }
        }
    }
}
