/*
 * Holds six string values (accessKey, accountId, name, type, text and expireIn) as read/write
 * properties with no checks, so any value, null included, is stored and returned unchanged.
 */
using System.Windows.Forms;
using System.Security.Cryptography;

namespace eavt35
{
    public class Inställningar
    {
        /// <summary>
        /// Each backing field stays null until its setter runs, and the getters return it as is, so
        /// callers must handle null themselves.
        /// </summary>
        private string _accessKey;
		private string _accountId;
		private string _name;
		private string _type;
		private string _text;
		private string _expireIn;

		public string accessKey
        {
            get
            {
                return _accessKey;
            }
            set
            {
                _accessKey = value;
            }
        }

        public string accountId
        {
            get
            {
                return _accountId;
            }
            set
            {
                _accountId = value;
            }
        }

        public string name
        {
            get
            {
                return _name;
            }
            set
            {
                _name = value;
            }
        }

        public string type
        {
            get
            {
                return _type;
            }
            set
            {
                _type = value;
            }
        }
        public string text
        {
            get
            {
                return _text;
            }
            set
            {
                _text = value;
            }
        }
        /// <summary>
        /// expireIn is kept as a string, not a number or time span, and nothing here parses or
        /// checks its format.
        /// </summary>
        public string expireIn
        {
            get
            {
                return _expireIn;
            }
            set
            {
                _expireIn = value;
            }
        }
    }
}
