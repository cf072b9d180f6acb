/*
 * Holds one person's personNo, first name, last name and email as string properties that store and
 * return any value unchanged, with no format checks.
 */
using System.Windows.Forms;
using System.Security.Cryptography;

namespace eavt35
{
    public class betroddaPersoner
    {
        /// <summary>
        /// personNo is a string rather than a number, so leading zeros or separators are kept as
        /// given; all four fields stay null until set.
        /// </summary>
        private string _personNo;
		private string _firstName;
		private string _lastName;
		private string _email;

		public string personNo
        {
            get
            {
                return _personNo;
            }
            set
            {
                _personNo = value;
            }
        }

        public string firstName
        {
            get
            {
                return _firstName;
            }
            set
            {
                _firstName = value;
            }
        }

        public string lastName
        {
            get
            {
                return _lastName;
            }
            set
            {
                _lastName = value;
            }
        }

        public string email
        {
            get
            {
                return _email;
            }
            set
            {
                _email = value;
            }
        }
    }
}
