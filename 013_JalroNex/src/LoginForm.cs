/*
 * Authenticates against a server's /authenticate endpoint with either a username and password or
 * an API key. On success it stores the returned ticket and web ticket in public fields and closes
 * the form with DialogResult.OK. A caller builds the form with one credential set and then calls
 * Login.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Newtonsoft.Json;
using DevComponents.DotNetBar;

namespace JalroNex
{
    public class LoginForm : Form
    {
        private System.Windows.Forms.Label lblConnStatus;
        public string username = "";
        public string password = "";
        public string apikey = "";
        public string url = "";
        public string ticket = "";
        public string webticket = "";
        public string server = "";
        private bool elbevio = false;
        private System.ComponentModel.IContainer components = null;

        public LoginForm(string us, string pa, string serv)
        {
            this.username = us;
            this.password = pa;
            this.server = serv;
            InitializeComponent();
        }


        /// <summary>
        /// Key-based constructor: username and password stay empty, so Login sends them as empty
        /// parameters beside the key.
        /// </summary>
        public LoginForm(string server, string apikey) {
            this.elbevio = true;
            this.server = server;
            this.apikey = apikey;
            InitializeComponent();
            return;
        }

        public bool Login()
        {
            this.url = server;
        
            // All three credentials are URL-escaped and joined into one body, even when some are
            // empty.
            var result = Authentication.Login(url + "/authenticate?webticket=true", "username=" + Uri.EscapeDataString(username) + "&password=" + Uri.EscapeDataString(password) + "&apikey=" + Uri.EscapeDataString(apikey));

            try
            {
                // Parsing runs before the failure check, so a reply that is not valid JSON throws
                // and ends in the catch, showing the message box instead of setting the label.
                var ticketentity = JsonConvert.DeserializeObject<JalroNex.TicketEntity>(result);
                // A reply containing "failed" in any letter case counts as a rejected login, even
                // if it parsed.
                if (string.IsNullOrEmpty(result) || result.ToLower().Contains("failed"))
                {
                    this.lblConnStatus.Text="Login failed";
                    return false;
                }
                else
                {

                    this.lblConnStatus.Text="Login succeeded";
                    this.ticket = ticketentity.Ticket;
                    this.webticket = ticketentity.WebTicket;

                    // Setting DialogResult before Close lets a ShowDialog caller see OK and then
                    // read ticket and webticket.
                    this.DialogResult = DialogResult.OK;
                    this.Close();
                    return true;
                }
            }catch
            {
                MessageBox.Show("Felaktigt användarnamn eller lösenord. Kontrollera inställningarna under Register/Inställningar/Kontrakt.", "", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
        }


        protected override void Dispose(bool disposing) { if (disposing && (components != null)) { components.Dispose(); } base.Dispose(disposing); }
        /// <summary>
        /// Creates the status label that Login writes to; both constructors call this before Login
        /// can run.
        /// </summary>
        private void InitializeComponent() {
            this.lblConnStatus = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // lblConnStatus
            // 
            this.lblConnStatus.AutoSize = true;
            this.lblConnStatus.Location = new System.Drawing.Point(96, 206);
            this.lblConnStatus.Name = "lblConnStatus";
            this.lblConnStatus.Size = new System.Drawing.Size(0, 13);
            this.lblConnStatus.TabIndex = 20;
        }
    }
}
