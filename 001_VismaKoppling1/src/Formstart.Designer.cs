namespace VismaKoppling1
{
    partial class Formstart
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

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
            this.button2 = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // tbFastighetsagare
            // 
            this.tbFastighetsagare.Location = new System.Drawing.Point(106, 38);
            this.tbFastighetsagare.Name = "tbFastighetsagare";
            this.tbFastighetsagare.Size = new System.Drawing.Size(100, 20);
            this.tbFastighetsagare.TabIndex = 0;
            this.tbFastighetsagare.Text = "3669";
            // 
            // tbDatum
            // 
            this.tbDatum.Location = new System.Drawing.Point(106, 79);
            this.tbDatum.Name = "tbDatum";
            this.tbDatum.Size = new System.Drawing.Size(100, 20);
            this.tbDatum.TabIndex = 1;
            // 
            // btnIDoDat
            // 
            this.btnIDoDat.Location = new System.Drawing.Point(106, 105);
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
            this.label1.Location = new System.Drawing.Point(13, 45);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(87, 13);
            this.label1.TabIndex = 3;
            this.label1.Text = "FastighetsägarID";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(16, 86);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(38, 13);
            this.label2.TabIndex = 4;
            this.label2.Text = "Datum";
            // 
            // btnDatum
            // 
            this.btnDatum.Location = new System.Drawing.Point(106, 134);
            this.btnDatum.Name = "btnDatum";
            this.btnDatum.Size = new System.Drawing.Size(100, 23);
            this.btnDatum.TabIndex = 5;
            this.btnDatum.Text = "ID och Datum";
            this.btnDatum.UseVisualStyleBackColor = true;
            this.btnDatum.Click += new System.EventHandler(this.btnDatum_Click);
            // 
            // btnSokForetag
            // 
            this.btnSokForetag.Location = new System.Drawing.Point(106, 163);
            this.btnSokForetag.Name = "btnSokForetag";
            this.btnSokForetag.Size = new System.Drawing.Size(100, 23);
            this.btnSokForetag.TabIndex = 6;
            this.btnSokForetag.Text = "Sök Företag";
            this.btnSokForetag.UseVisualStyleBackColor = true;
            this.btnSokForetag.Click += new System.EventHandler(this.btnSokForetag_Click);
            // 
            // button1
            // 
            this.button1.Location = new System.Drawing.Point(106, 192);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(100, 23);
            this.button1.TabIndex = 7;
            this.button1.Text = "Hämta Kontoplan";
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Click += new System.EventHandler(this.btnhämtakontoplan_Click);
            // 
            // buttonSerie
            // 
            this.buttonSerie.Location = new System.Drawing.Point(106, 221);
            this.buttonSerie.Name = "buttonSerie";
            this.buttonSerie.Size = new System.Drawing.Size(100, 23);
            this.buttonSerie.TabIndex = 8;
            this.buttonSerie.Text = "Hämta Serie";
            this.buttonSerie.UseVisualStyleBackColor = true;
            this.buttonSerie.Click += new System.EventHandler(this.buttonSerie_Click);
            // 
            // button2
            // 
            this.button2.Location = new System.Drawing.Point(106, 283);
            this.button2.Name = "button2";
            this.button2.Size = new System.Drawing.Size(100, 23);
            this.button2.TabIndex = 9;
            this.button2.Text = "FastID+VerCollection";
            this.button2.UseVisualStyleBackColor = true;
            this.button2.Click += new System.EventHandler(this.button2_Click);
            // 
            // Formstart
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(284, 332);
            this.Controls.Add(this.button2);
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

        private System.Windows.Forms.TextBox tbFastighetsagare;
        private System.Windows.Forms.TextBox tbDatum;
        private System.Windows.Forms.Button btnIDoDat;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Button btnDatum;
        private System.Windows.Forms.Button btnSokForetag;
        private System.Windows.Forms.Button button1;
        private System.Windows.Forms.Button buttonSerie;
        private System.Windows.Forms.Button button2;
    }
}
