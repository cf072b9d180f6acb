/*
 * A small Windows Forms window that turns button clicks into calls on VoucherExporter, passing
 * along the token or API code typed into its text boxes. Each handler builds a new
 * VoucherExporter, so nothing carries over between clicks except what stays in the text boxes.
 * InitializeComponent lays out the controls and wires each button's Click event to its handler,
 * and that wiring does not follow the names.
 */
extern alias oledb;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Data.SqlClient;
using oledb::System.Data.OleDb;
using Microsoft.Win32;

namespace FN2
{
    public class Formstart : Form
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private IContainer components = null;

        public Formstart()
        {
            InitializeComponent();
        }
        /// <summary>
        /// Wired in InitializeComponent to btnIDoDat, the button captioned "ID", not to button1.
        /// </summary>
        private void button1_Click(object sender, EventArgs e)
        {
            string foretagsnr;
            VoucherExporter classobj = new VoucherExporter();
            // int.Parse throws FormatException for empty or non-numeric owner ID text such as
            // "12a", and OverflowException for values past int range; nothing here catches either.
            // Text "42" is passed on as 42.
            foretagsnr = classobj.ExportVouchers(int.Parse(tbFastighetsagare.Text), tb_Token.Text);

        }

        private void btnDatum_Click(object sender, EventArgs e)
        {
        }
        private void btnSokForetag_Click(object sender, EventArgs e)
        {
        }


        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.tbFastighetsagare = new System.Windows.Forms.TextBox();
            this.tbDatum = new System.Windows.Forms.TextBox();
            this.btnIDoDat = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.btnDatum = new System.Windows.Forms.Button();
            this.btnSokForetag = new System.Windows.Forms.Button();
            this.button1 = new System.Windows.Forms.Button();
            this.buttonSerie = new System.Windows.Forms.Button();
            this.tb_Token = new System.Windows.Forms.TextBox();
            this.lbl_apikod = new System.Windows.Forms.Label();
            this.btnHämtaToken = new System.Windows.Forms.Button();
            this.tbAPIkod = new System.Windows.Forms.TextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // tbFastighetsagare
            // 
            this.tbFastighetsagare.Location = new System.Drawing.Point(106, 75);
            this.tbFastighetsagare.Name = "tbFastighetsagare";
            this.tbFastighetsagare.Size = new System.Drawing.Size(100, 20);
            this.tbFastighetsagare.TabIndex = 0;
            // 
            // tbDatum
            // 
            this.tbDatum.Location = new System.Drawing.Point(106, 101);
            this.tbDatum.Name = "tbDatum";
            this.tbDatum.Size = new System.Drawing.Size(100, 20);
            this.tbDatum.TabIndex = 1;
            // 
            // btnIDoDat
            // 
            this.btnIDoDat.Location = new System.Drawing.Point(106, 127);
            this.btnIDoDat.Name = "btnIDoDat";
            this.btnIDoDat.Size = new System.Drawing.Size(100, 23);
            this.btnIDoDat.TabIndex = 2;
            this.btnIDoDat.Text = "ID";
            this.btnIDoDat.UseVisualStyleBackColor = true;
            this.btnIDoDat.Click += new System.EventHandler(this.button1_Click);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(12, 78);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(87, 13);
            this.label1.TabIndex = 3;
            this.label1.Text = "FastighetsägarID";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(15, 104);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(38, 13);
            this.label2.TabIndex = 4;
            this.label2.Text = "Datum";
            // 
            // btnDatum
            // 
            this.btnDatum.Location = new System.Drawing.Point(106, 156);
            this.btnDatum.Name = "btnDatum";
            this.btnDatum.Size = new System.Drawing.Size(100, 23);
            this.btnDatum.TabIndex = 5;
            this.btnDatum.Text = "ID och Datum";
            this.btnDatum.UseVisualStyleBackColor = true;
            this.btnDatum.Click += new System.EventHandler(this.btnDatum_Click);
            // 
            // btnSokForetag
            // 
            this.btnSokForetag.Location = new System.Drawing.Point(106, 185);
            this.btnSokForetag.Name = "btnSokForetag";
            this.btnSokForetag.Size = new System.Drawing.Size(100, 23);
            this.btnSokForetag.TabIndex = 6;
            this.btnSokForetag.Text = "Sök Företag";
            this.btnSokForetag.UseVisualStyleBackColor = true;
            this.btnSokForetag.Click += new System.EventHandler(this.btnSokForetag_Click);
            // 
            // button1
            // 
            this.button1.Location = new System.Drawing.Point(106, 214);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(100, 23);
            this.button1.TabIndex = 7;
            this.button1.Text = "Hämta Kontoplan";
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Click += new System.EventHandler(this.btnhämtakontoplan_Click);
            // 
            // buttonSerie
            // 
            this.buttonSerie.Location = new System.Drawing.Point(106, 243);
            this.buttonSerie.Name = "buttonSerie";
            this.buttonSerie.Size = new System.Drawing.Size(100, 23);
            this.buttonSerie.TabIndex = 8;
            this.buttonSerie.Text = "Hämta Serie";
            this.buttonSerie.UseVisualStyleBackColor = true;
            this.buttonSerie.Click += new System.EventHandler(this.buttonSerie_Click);
            // 
            // tb_Token
            // 
            this.tb_Token.Location = new System.Drawing.Point(106, 12);
            this.tb_Token.Name = "tb_Token";
            this.tb_Token.Size = new System.Drawing.Size(166, 20);
            this.tb_Token.TabIndex = 9;
            this.tb_Token.Text = "YOUR-ACCESS-TOKEN";
            // 
            // lbl_apikod
            // 
            this.lbl_apikod.AutoSize = true;
            this.lbl_apikod.Location = new System.Drawing.Point(15, 18);
            this.lbl_apikod.Name = "lbl_apikod";
            this.lbl_apikod.Size = new System.Drawing.Size(38, 13);
            this.lbl_apikod.TabIndex = 10;
            this.lbl_apikod.Text = "Token";
            // 
            // btnHämtaToken
            // 
            this.btnHämtaToken.Location = new System.Drawing.Point(106, 272);
            this.btnHämtaToken.Name = "btnHämtaToken";
            this.btnHämtaToken.Size = new System.Drawing.Size(100, 23);
            this.btnHämtaToken.TabIndex = 11;
            this.btnHämtaToken.Text = "Hämta Token";
            this.btnHämtaToken.UseVisualStyleBackColor = true;
            this.btnHämtaToken.Click += new System.EventHandler(this.btnHämtaToken_Click);
            // 
            // tbAPIkod
            // 
            this.tbAPIkod.Location = new System.Drawing.Point(106, 49);
            this.tbAPIkod.Name = "tbAPIkod";
            this.tbAPIkod.Size = new System.Drawing.Size(166, 20);
            this.tbAPIkod.TabIndex = 12;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(15, 49);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(42, 13);
            this.label3.TabIndex = 13;
            this.label3.Text = "APIkod";
            // 
            // Formstart
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(284, 317);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.tbAPIkod);
            this.Controls.Add(this.btnHämtaToken);
            this.Controls.Add(this.lbl_apikod);
            this.Controls.Add(this.tb_Token);
            this.Controls.Add(this.buttonSerie);
            this.Controls.Add(this.button1);
            this.Controls.Add(this.btnSokForetag);
            this.Controls.Add(this.btnDatum);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.btnIDoDat);
            this.Controls.Add(this.tbDatum);
            this.Controls.Add(this.tbFastighetsagare);
            this.Name = "Formstart";
            this.Text = "Formstart";
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private TextBox tbFastighetsagare;
        private TextBox tbDatum;
        private Button btnIDoDat;
        private Label label1;
        private Label label2;
        private Button btnDatum;
        private Button btnSokForetag;

        /// <summary>
        /// Runs when button1, captioned "Hämta Kontoplan", is clicked.
        /// </summary>
        private void btnhämtakontoplan_Click(object sender, EventArgs e)
        {
            VoucherExporter classobj = new VoucherExporter();
            classobj.hämtakontoplan(tb_Token.Text);
        }
        
        private Button button1;

        private void buttonSerie_Click(object sender, EventArgs e)
        {
            VoucherExporter classobj = new VoucherExporter();
            classobj.hämtaverserie(tb_Token.Text);
        }
        
        private Button buttonSerie;
        private TextBox tb_Token;
        private Label lbl_apikod;
        private Button btnHämtaToken;
        private TextBox tbAPIkod;
        private Label label3;

        private void btnHämtaToken_Click(object sender, EventArgs e)
        {
            VoucherExporter classobj = new VoucherExporter();
            // Sends the API code box, not the token box that the other handlers read.
            classobj.GetToken(tbAPIkod.Text);
        }
    }
}
