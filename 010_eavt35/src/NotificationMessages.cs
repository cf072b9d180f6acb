/*
 * Carries a notification's type and an additional text as two plain string properties that keep
 * whatever they are given, null included.
 */
using System.Windows.Forms;
using System.Security.Cryptography;

namespace eavt35
{
    public class NotificationMessages
    {
        /// <summary>
        /// Both fields stay null until set.
        /// </summary>
        private string _type;
        private string _additionalText;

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

        public string additionalText
        {
            get
            {
                return _additionalText;
            }
            set
            {
                _additionalText = value;
            }
        }
    }
}
