/*
 * Builds a landscape report of balances per agreement, grouped by property owner and then by
 * property, from an ADODB connection and a date period supplied by the caller. For each detail
 * row, Detail1_Format looks up the agreement in avtcoll and runs four parameterized queries
 * through OpenRecordset. Those queries give the notified amount, the opening balance, the period's
 * payments and credits, and the resulting total claim. These figures are added into property-level
 * sums, which GroupFooter2_Format prints, rolls into owner-level sums and zeroes;
 * GroupFooter1_Format then prints and zeroes the owner sums. Conn, datum, avtcoll and progsettings
 * are all dereferenced while sections format, so they have to be set before the report runs.
 */
using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Rpt_AvstBriviria
{
	/// <summary>
	/// The numeric text boxes have no DataField, so every amount on the report comes from the
	/// Format handlers below rather than from the bound recordset.
	/// </summary>
	public class rpt_avst : GrapeCity.ActiveReports.SectionReport
	{
		private ADODB.Connection connobj;
		string myversion;
		private Rapporter.Rapportdatum myrepdat;
		private cl_skapa.progsettings myprog;
		/// <summary>
		/// sumingsaldo, suminbet, sumaviserat and totalfordran hold running sums for the current
		/// property: Detail1_Format adds to them, and GroupFooter2_Format prints them, moves them
		/// into the _äg sums and zeroes them.
		/// </summary>
		private double sumingsaldo;
		private double suminbet;
		/// <summary>
		/// The _äg sums cover the current owner; only GroupFooter2_Format adds to them and only
		/// GroupFooter1_Format prints and clears them.
		/// </summary>
		private double sumingsaldo_äg;
		private double suminbet_äg;
		private long aviid;
		private double sumaviserat;
		private double förfägsa;
		private double förskägsa;
		private double totalfordran;
		private double totalfordran_äg;
		private double sumaviserat_äg;
		private double allt;
		/// <summary>
		/// Looked up by agreement ID once per detail row; a row whose ID has no match is shown
		/// blank.
		/// </summary>
		public cl_skapa.AvtalCollection avtcoll;
		public bool nästaperiod;
		
		/// <summary>
		/// InitializeComponent has to run here because it creates every section and control and
		/// attaches the Format handlers.
		/// </summary>
		public rpt_avst()
		{
			myversion = "";
			sumingsaldo = 0;
			sumingsaldo_äg = 0;
			sumaviserat = 0;
			förfägsa = 0;
			förskägsa = 0;
			totalfordran = 0;
			totalfordran_äg = 0;
			sumaviserat_äg = 0;
			allt = 0;
			nästaperiod = false;
			// Required for Windows Form Designer support
			InitializeComponent();
			
		}
		
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			base.Dispose(disposing);
		}

        #region ActiveReport Designer generated code

        private GrapeCity.ActiveReports.SectionReportModel.PageHeader PageHeader1;
        private GrapeCity.ActiveReports.SectionReportModel.Detail Detail1;
        private GrapeCity.ActiveReports.SectionReportModel.PageFooter PageFooter1;
		/// <summary>
		/// Has no Format handler; the setter only stores the section that groups rows by owner.
		/// </summary>
		internal virtual GrapeCity.ActiveReports.SectionReportModel.GroupHeader GroupHeader1
		{
			get => _GroupHeader1;
            set
			{
				_GroupHeader1 = value;
			}
		}
		/// <summary>
		/// Detaches the handler from the old section before attaching it to the new one, so
		/// reassigning the section never leaves GroupFooter1_Format attached twice or left on a
		/// discarded section.
		/// </summary>
		internal virtual GrapeCity.ActiveReports.SectionReportModel.GroupFooter GroupFooter1
		{
			get => _GroupFooter1;
            set
			{
				if (_GroupFooter1 != null)
				{
					_GroupFooter1.Format -= GroupFooter1_Format;
				}
				_GroupFooter1 = value;
				if (_GroupFooter1 != null)
				{
					_GroupFooter1.Format += GroupFooter1_Format;
				}
			}
		}
		/// <summary>
		/// Same detach-then-attach pattern, wiring GroupHeader2_Format to the property group
		/// header.
		/// </summary>
		internal virtual GrapeCity.ActiveReports.SectionReportModel.GroupHeader GroupHeader2
		{
			get => _GroupHeader2;
            set
			{
				if (_GroupHeader2 != null)
				{
					_GroupHeader2.Format -= GroupHeader2_Format;
				}
				_GroupHeader2 = value;
				if (_GroupHeader2 != null)
				{
					_GroupHeader2.Format += GroupHeader2_Format;
				}
			}
		}
		/// <summary>
		/// Same pattern for the property footer, which is where the property sums are printed and
		/// reset.
		/// </summary>
		internal virtual GrapeCity.ActiveReports.SectionReportModel.GroupFooter GroupFooter2
		{
			get => _GroupFooter2;

			set
			{
				if (_GroupFooter2 != null)
				{
					_GroupFooter2.Format -= GroupFooter2_Format;
				}
				_GroupFooter2 = value;
				if (_GroupFooter2 != null)
				{
					_GroupFooter2.Format += GroupFooter2_Format;
				}
			}
		}

		/// <summary>
		/// Builds the layout: page header, owner header (grouped on Fastighetsägare-ID), property
		/// header (grouped on Fastighets-ID), detail, property footer, owner footer, page footer,
		/// in that order. Groups break whenever the DataField value changes, so the data source
		/// must be ordered by owner and then by property for each group to appear once. Hidden text
		/// boxes bind Avtals-ID, Avi-ID and Fastighetsnamn so handlers can read them. The owner
		/// footer uses NewPage.After, so each owner starts on a new page. Paper is A4 in landscape
		/// with portrait dimensions given.
		/// </summary>
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(rpt_avst));
            this.PageHeader1 = new GrapeCity.ActiveReports.SectionReportModel.PageHeader();
            this.Line = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.Label1 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.Label12 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.Label13 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.Label15 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.Label = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.Detail1 = new GrapeCity.ActiveReports.SectionReportModel.Detail();
            this.TextBox = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.TextBox6 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.TextBox1 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.TextBox2 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.TextBox3 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.TextBox4 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.TextBox7 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.TextBox8 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.TextBox9 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.PageFooter1 = new GrapeCity.ActiveReports.SectionReportModel.PageFooter();
            this.Line1 = new GrapeCity.ActiveReports.SectionReportModel.Line();
            this.Label2 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.Label3 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.Label14 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.GroupHeader1 = new GrapeCity.ActiveReports.SectionReportModel.GroupHeader();
            this.TextBox18 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.GroupFooter1 = new GrapeCity.ActiveReports.SectionReportModel.GroupFooter();
            this.TextBox16 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.TextBox17 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.TextBox19 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.TextBox20 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.Label17 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.GroupHeader2 = new GrapeCity.ActiveReports.SectionReportModel.GroupHeader();
            this.Label4 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.Label5 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.Label7 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.Label8 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.Label9 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.Label10 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.Label11 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            this.TextBox14 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.TextBox15 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.GroupFooter2 = new GrapeCity.ActiveReports.SectionReportModel.GroupFooter();
            this.TextBox5 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.TextBox10 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.TextBox12 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.TextBox13 = new GrapeCity.ActiveReports.SectionReportModel.TextBox();
            this.Label16 = new GrapeCity.ActiveReports.SectionReportModel.Label();
            ((System.ComponentModel.ISupportInitialize)(this.Label1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label12)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label13)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label15)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox6)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox3)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox4)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox7)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox8)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox9)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label3)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label14)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox18)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox16)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox17)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox19)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox20)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label17)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label4)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label5)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label7)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label8)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label9)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label10)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label11)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox14)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox15)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox5)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox10)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox12)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox13)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label16)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
            // 
            // PageHeader1
            // 
            this.PageHeader1.Controls.AddRange(new GrapeCity.ActiveReports.SectionReportModel.ARControl[] {
            this.Line,
            this.Label1,
            this.Label12,
            this.Label13,
            this.Label15,
            this.Label});
            this.PageHeader1.Format += new System.EventHandler(this.PageHeader1_Format);
            this.PageHeader1.Height = 1.03125F;
            this.PageHeader1.Name = "PageHeader1";
            // 
            // Line
            // 
            this.Line.Border.BottomColor = System.Drawing.Color.Black;
            this.Line.Border.LeftColor = System.Drawing.Color.Black;
            this.Line.Border.RightColor = System.Drawing.Color.Black;
            this.Line.Border.TopColor = System.Drawing.Color.Black;
            this.Line.Height = 0F;
            this.Line.Left = 0F;
            this.Line.LineWeight = 1F;
            this.Line.Name = "Line";
            this.Line.Top = 1.023622F;
            this.Line.Width = 10.7874F;
            this.Line.X1 = 0F;
            this.Line.X2 = 10.7874F;
            this.Line.Y1 = 1.023622F;
            this.Line.Y2 = 1.023622F;
            // 
            // Label1
            // 
            this.Label1.Border.BottomColor = System.Drawing.Color.Black;
            this.Label1.Border.LeftColor = System.Drawing.Color.Black;
            this.Label1.Border.RightColor = System.Drawing.Color.Black;
            this.Label1.Border.TopColor = System.Drawing.Color.Black;
            this.Label1.Height = 0.1458333F;
            this.Label1.HyperLink = null;
            this.Label1.Left = 8.149607F;
            this.Label1.Name = "Label1";
            this.Label1.Style = "text-align: right; ";
            this.Label1.Text = "Bokföringsdatum:";
            this.Label1.Top = 0.511811F;
            this.Label1.Width = 1.259843F;
            // 
            // Label12
            // 
            this.Label12.Border.BottomColor = System.Drawing.Color.Black;
            this.Label12.Border.LeftColor = System.Drawing.Color.Black;
            this.Label12.Border.RightColor = System.Drawing.Color.Black;
            this.Label12.Border.TopColor = System.Drawing.Color.Black;
            this.Label12.Height = 0.1458333F;
            this.Label12.HyperLink = null;
            this.Label12.Left = 8.149607F;
            this.Label12.Name = "Label12";
            this.Label12.Style = "text-align: right; ";
            this.Label12.Text = "Ingående saldo per:";
            this.Label12.Top = 0.7480316F;
            this.Label12.Width = 1.259843F;
            // 
            // Label13
            // 
            this.Label13.Border.BottomColor = System.Drawing.Color.Black;
            this.Label13.Border.LeftColor = System.Drawing.Color.Black;
            this.Label13.Border.RightColor = System.Drawing.Color.Black;
            this.Label13.Border.TopColor = System.Drawing.Color.Black;
            this.Label13.Height = 0.1458333F;
            this.Label13.HyperLink = null;
            this.Label13.Left = 9.488189F;
            this.Label13.Name = "Label13";
            this.Label13.Style = "text-align: left; ";
            this.Label13.Text = "Bokföringsdatum:";
            this.Label13.Top = 0.511811F;
            this.Label13.Width = 1.259843F;
            // 
            // Label15
            // 
            this.Label15.Border.BottomColor = System.Drawing.Color.Black;
            this.Label15.Border.LeftColor = System.Drawing.Color.Black;
            this.Label15.Border.RightColor = System.Drawing.Color.Black;
            this.Label15.Border.TopColor = System.Drawing.Color.Black;
            this.Label15.Height = 0.1458333F;
            this.Label15.HyperLink = null;
            this.Label15.Left = 9.488189F;
            this.Label15.Name = "Label15";
            this.Label15.Style = "text-align: left; ";
            this.Label15.Text = "Ingående saldo per:";
            this.Label15.Top = 0.7480316F;
            this.Label15.Width = 1.259843F;
            // 
            // Label
            // 
            this.Label.Border.BottomColor = System.Drawing.Color.Black;
            this.Label.Border.LeftColor = System.Drawing.Color.Black;
            this.Label.Border.RightColor = System.Drawing.Color.Black;
            this.Label.Border.TopColor = System.Drawing.Color.Black;
            this.Label.Height = 0.3229166F;
            this.Label.HyperLink = null;
            this.Label.Left = 0F;
            this.Label.Name = "Label";
            this.Label.Style = "ddo-char-set: 1; background-color: #8080FF; font-size: 16pt; font-family: Verdana" +
    "; ";
            this.Label.Text = "Saldo avstämning";
            this.Label.Top = 0.1181102F;
            this.Label.Width = 10.77083F;
            // 
            // Detail1
            // 
            this.Detail1.CanShrink = true;
            this.Detail1.ColumnSpacing = 0F;
            this.Detail1.Controls.AddRange(new GrapeCity.ActiveReports.SectionReportModel.ARControl[] {
            this.TextBox,
            this.TextBox6,
            this.TextBox1,
            this.TextBox2,
            this.TextBox3,
            this.TextBox4,
            this.TextBox7,
            this.TextBox8,
            this.TextBox9});
            this.Detail1.Format += new System.EventHandler(this.Detail1_Format);
            this.Detail1.Height = 0.1666667F;
            this.Detail1.Name = "Detail1";
            // 
            // TextBox
            // 
            this.TextBox.Border.BottomColor = System.Drawing.Color.Black;
            this.TextBox.Border.LeftColor = System.Drawing.Color.Black;
            this.TextBox.Border.RightColor = System.Drawing.Color.Black;
            this.TextBox.Border.TopColor = System.Drawing.Color.Black;
            this.TextBox.CanShrink = true;
            this.TextBox.DataField = "HONamn";
            this.TextBox.Height = 0.1666667F;
            this.TextBox.Left = 0F;
            this.TextBox.Name = "TextBox";
            this.TextBox.Style = "";
            this.TextBox.Text = null;
            this.TextBox.Top = 0F;
            this.TextBox.Width = 1.135417F;
            // 
            // TextBox6
            // 
            this.TextBox6.Border.BottomColor = System.Drawing.Color.Black;
            this.TextBox6.Border.LeftColor = System.Drawing.Color.Black;
            this.TextBox6.Border.RightColor = System.Drawing.Color.Black;
            this.TextBox6.Border.TopColor = System.Drawing.Color.Black;
            this.TextBox6.CanGrow = false;
            this.TextBox6.CanShrink = true;
            this.TextBox6.Height = 0.1666667F;
            this.TextBox6.Left = 1.197917F;
            this.TextBox6.MultiLine = false;
            this.TextBox6.Name = "TextBox6";
            this.TextBox6.Style = "";
            this.TextBox6.Text = null;
            this.TextBox6.Top = 0F;
            this.TextBox6.Width = 2.395833F;
            // 
            // TextBox1
            // 
            this.TextBox1.Border.BottomColor = System.Drawing.Color.Black;
            this.TextBox1.Border.LeftColor = System.Drawing.Color.Black;
            this.TextBox1.Border.RightColor = System.Drawing.Color.Black;
            this.TextBox1.Border.TopColor = System.Drawing.Color.Black;
            this.TextBox1.CanShrink = true;
            this.TextBox1.DataField = "KategoriNamn";
            this.TextBox1.Height = 0.1574803F;
            this.TextBox1.Left = 3.661417F;
            this.TextBox1.Name = "TextBox1";
            this.TextBox1.Style = "";
            this.TextBox1.Text = null;
            this.TextBox1.Top = 0F;
            this.TextBox1.Width = 0.8267717F;
            // 
            // TextBox2
            // 
            this.TextBox2.Border.BottomColor = System.Drawing.Color.Black;
            this.TextBox2.Border.LeftColor = System.Drawing.Color.Black;
            this.TextBox2.Border.RightColor = System.Drawing.Color.Black;
            this.TextBox2.Border.TopColor = System.Drawing.Color.Black;
            this.TextBox2.CanShrink = true;
            this.TextBox2.Height = 0.1574803F;
            this.TextBox2.Left = 5.669291F;
            this.TextBox2.Name = "TextBox2";
            this.TextBox2.Style = "text-align: right; ";
            this.TextBox2.Text = null;
            this.TextBox2.Top = 0F;
            this.TextBox2.Width = 0.984252F;
            // 
            // TextBox3
            // 
            this.TextBox3.Border.BottomColor = System.Drawing.Color.Black;
            this.TextBox3.Border.LeftColor = System.Drawing.Color.Black;
            this.TextBox3.Border.RightColor = System.Drawing.Color.Black;
            this.TextBox3.Border.TopColor = System.Drawing.Color.Black;
            this.TextBox3.CanShrink = true;
            this.TextBox3.Height = 0.1574803F;
            this.TextBox3.Left = 6.811024F;
            this.TextBox3.Name = "TextBox3";
            this.TextBox3.Style = "text-align: right; ";
            this.TextBox3.Text = null;
            this.TextBox3.Top = 0F;
            this.TextBox3.Width = 1.062992F;
            // 
            // TextBox4
            // 
            this.TextBox4.Border.BottomColor = System.Drawing.Color.Black;
            this.TextBox4.Border.LeftColor = System.Drawing.Color.Black;
            this.TextBox4.Border.RightColor = System.Drawing.Color.Black;
            this.TextBox4.Border.TopColor = System.Drawing.Color.Black;
            this.TextBox4.CanShrink = true;
            this.TextBox4.Height = 0.1574803F;
            this.TextBox4.Left = 7.828495F;
            this.TextBox4.Name = "TextBox4";
            this.TextBox4.Style = "text-align: right; ";
            this.TextBox4.Text = null;
            this.TextBox4.Top = 0F;
            this.TextBox4.Width = 1.102362F;
            // 
            // TextBox7
            // 
            this.TextBox7.Border.BottomColor = System.Drawing.Color.Black;
            this.TextBox7.Border.LeftColor = System.Drawing.Color.Black;
            this.TextBox7.Border.RightColor = System.Drawing.Color.Black;
            this.TextBox7.Border.TopColor = System.Drawing.Color.Black;
            this.TextBox7.CanShrink = true;
            this.TextBox7.Height = 0.1574803F;
            this.TextBox7.Left = 9.251969F;
            this.TextBox7.Name = "TextBox7";
            this.TextBox7.Style = "text-align: right; ";
            this.TextBox7.Text = null;
            this.TextBox7.Top = 0F;
            this.TextBox7.Width = 1.496063F;
            // 
            // TextBox8
            // 
            this.TextBox8.Border.BottomColor = System.Drawing.Color.Black;
            this.TextBox8.Border.LeftColor = System.Drawing.Color.Black;
            this.TextBox8.Border.RightColor = System.Drawing.Color.Black;
            this.TextBox8.Border.TopColor = System.Drawing.Color.Black;
            this.TextBox8.CanShrink = true;
            this.TextBox8.DataField = "Avtals-ID";
            this.TextBox8.Height = 0.1574803F;
            this.TextBox8.Left = 2.559055F;
            this.TextBox8.Name = "TextBox8";
            this.TextBox8.Style = "";
            this.TextBox8.Text = null;
            this.TextBox8.Top = 0F;
            this.TextBox8.Visible = false;
            this.TextBox8.Width = 0.2362206F;
            // 
            // TextBox9
            // 
            this.TextBox9.Border.BottomColor = System.Drawing.Color.Black;
            this.TextBox9.Border.LeftColor = System.Drawing.Color.Black;
            this.TextBox9.Border.RightColor = System.Drawing.Color.Black;
            this.TextBox9.Border.TopColor = System.Drawing.Color.Black;
            this.TextBox9.CanShrink = true;
            this.TextBox9.DataField = "Avi-ID";
            this.TextBox9.Height = 0.1574803F;
            this.TextBox9.Left = 2.992126F;
            this.TextBox9.Name = "TextBox9";
            this.TextBox9.Style = "";
            this.TextBox9.Text = null;
            this.TextBox9.Top = 0F;
            this.TextBox9.Visible = false;
            this.TextBox9.Width = 0.1968503F;
            // 
            // PageFooter1
            // 
            this.PageFooter1.Controls.AddRange(new GrapeCity.ActiveReports.SectionReportModel.ARControl[] {
            this.Line1,
            this.Label2,
            this.Label3,
            this.Label14});
            this.PageFooter1.Format += new System.EventHandler(this.PageFooter1_Format);
            this.PageFooter1.Height = 0.25F;
            this.PageFooter1.Name = "PageFooter1";
            // 
            // Line1
            // 
            this.Line1.Border.BottomColor = System.Drawing.Color.Black;
            this.Line1.Border.LeftColor = System.Drawing.Color.Black;
            this.Line1.Border.RightColor = System.Drawing.Color.Black;
            this.Line1.Border.TopColor = System.Drawing.Color.Black;
            this.Line1.Height = 0.000327766F;
            this.Line1.Left = 0F;
            this.Line1.LineWeight = 1F;
            this.Line1.Name = "Line1";
            this.Line1.Top = 0F;
            this.Line1.Width = 10.77697F;
            this.Line1.X1 = 0F;
            this.Line1.X2 = 10.77697F;
            this.Line1.Y1 = 0.000327766F;
            this.Line1.Y2 = 0F;
            // 
            // Label2
            // 
            this.Label2.Border.BottomColor = System.Drawing.Color.Black;
            this.Label2.Border.LeftColor = System.Drawing.Color.Black;
            this.Label2.Border.RightColor = System.Drawing.Color.Black;
            this.Label2.Border.TopColor = System.Drawing.Color.Black;
            this.Label2.Height = 0.15625F;
            this.Label2.HyperLink = null;
            this.Label2.Left = 4.084646F;
            this.Label2.Name = "Label2";
            this.Label2.Style = "text-align: right; font-size: 6.75pt; font-family: Verdana; ";
            this.Label2.Text = "Utskrivet från dinafastigheter ver 1.5";
            this.Label2.Top = 0.02083333F;
            this.Label2.Width = 2.707021F;
            // 
            // Label3
            // 
            this.Label3.Border.BottomColor = System.Drawing.Color.Black;
            this.Label3.Border.LeftColor = System.Drawing.Color.Black;
            this.Label3.Border.RightColor = System.Drawing.Color.Black;
            this.Label3.Border.TopColor = System.Drawing.Color.Black;
            this.Label3.Height = 0.15625F;
            this.Label3.HyperLink = null;
            this.Label3.Left = 3.208333F;
            this.Label3.Name = "Label3";
            this.Label3.Style = "text-align: center; font-size: 8.25pt; font-family: Verdana; ";
            this.Label3.Text = "Sid 1";
            this.Label3.Top = 0.03124999F;
            this.Label3.Width = 0.5564306F;
            // 
            // Label14
            // 
            this.Label14.Border.BottomColor = System.Drawing.Color.Black;
            this.Label14.Border.LeftColor = System.Drawing.Color.Black;
            this.Label14.Border.RightColor = System.Drawing.Color.Black;
            this.Label14.Border.TopColor = System.Drawing.Color.Black;
            this.Label14.Height = 0.15625F;
            this.Label14.HyperLink = null;
            this.Label14.Left = 0F;
            this.Label14.Name = "Label14";
            this.Label14.Style = "font-size: 6.75pt; ";
            this.Label14.Text = "Label1";
            this.Label14.Top = 0.03124999F;
            this.Label14.Width = 3.125F;
            // 
            // GroupHeader1
            // 
            this.GroupHeader1.Controls.AddRange(new GrapeCity.ActiveReports.SectionReportModel.ARControl[] {
            this.TextBox18});
            this.GroupHeader1.DataField = "Fastighetsägare-ID";
            this.GroupHeader1.Height = 0.25F;
            this.GroupHeader1.Name = "GroupHeader1";
            // 
            // TextBox18
            // 
            this.TextBox18.Border.BottomColor = System.Drawing.Color.Black;
            this.TextBox18.Border.LeftColor = System.Drawing.Color.Black;
            this.TextBox18.Border.RightColor = System.Drawing.Color.Black;
            this.TextBox18.Border.TopColor = System.Drawing.Color.Black;
            this.TextBox18.DataField = "ÄGNamn";
            this.TextBox18.Height = 0.2362205F;
            this.TextBox18.Left = 0F;
            this.TextBox18.Name = "TextBox18";
            this.TextBox18.Style = "ddo-char-set: 0; font-weight: bold; font-style: normal; font-size: 11.25pt; ";
            this.TextBox18.Text = null;
            this.TextBox18.Top = 0F;
            this.TextBox18.Width = 6.850394F;
            // 
            // GroupFooter1
            // 
            this.GroupFooter1.Controls.AddRange(new GrapeCity.ActiveReports.SectionReportModel.ARControl[] {
            this.TextBox16,
            this.TextBox17,
            this.TextBox19,
            this.TextBox20,
            this.Label17});
            this.GroupFooter1.Height = 0.2604167F;
            this.GroupFooter1.Name = "GroupFooter1";
            this.GroupFooter1.NewPage = GrapeCity.ActiveReports.SectionReportModel.NewPage.After;
            // 
            // TextBox16
            // 
            this.TextBox16.Border.BottomColor = System.Drawing.Color.Black;
            this.TextBox16.Border.LeftColor = System.Drawing.Color.Black;
            this.TextBox16.Border.RightColor = System.Drawing.Color.Black;
            this.TextBox16.Border.TopColor = System.Drawing.Color.Black;
            this.TextBox16.CanShrink = true;
            this.TextBox16.Height = 0.1574803F;
            this.TextBox16.Left = 9.251969F;
            this.TextBox16.Name = "TextBox16";
            this.TextBox16.Style = "text-align: right; ";
            this.TextBox16.Text = null;
            this.TextBox16.Top = 0F;
            this.TextBox16.Width = 1.496063F;
            // 
            // TextBox17
            // 
            this.TextBox17.Border.BottomColor = System.Drawing.Color.Black;
            this.TextBox17.Border.LeftColor = System.Drawing.Color.Black;
            this.TextBox17.Border.RightColor = System.Drawing.Color.Black;
            this.TextBox17.Border.TopColor = System.Drawing.Color.Black;
            this.TextBox17.CanShrink = true;
            this.TextBox17.Height = 0.1574803F;
            this.TextBox17.Left = 7.828495F;
            this.TextBox17.Name = "TextBox17";
            this.TextBox17.Style = "text-align: right; ";
            this.TextBox17.Text = null;
            this.TextBox17.Top = 0F;
            this.TextBox17.Width = 1.102362F;
            // 
            // TextBox19
            // 
            this.TextBox19.Border.BottomColor = System.Drawing.Color.Black;
            this.TextBox19.Border.LeftColor = System.Drawing.Color.Black;
            this.TextBox19.Border.RightColor = System.Drawing.Color.Black;
            this.TextBox19.Border.TopColor = System.Drawing.Color.Black;
            this.TextBox19.CanShrink = true;
            this.TextBox19.Height = 0.1574803F;
            this.TextBox19.Left = 6.804873F;
            this.TextBox19.Name = "TextBox19";
            this.TextBox19.Style = "text-align: right; ";
            this.TextBox19.Text = null;
            this.TextBox19.Top = 0F;
            this.TextBox19.Width = 1.062992F;
            // 
            // TextBox20
            // 
            this.TextBox20.Border.BottomColor = System.Drawing.Color.Black;
            this.TextBox20.Border.LeftColor = System.Drawing.Color.Black;
            this.TextBox20.Border.RightColor = System.Drawing.Color.Black;
            this.TextBox20.Border.TopColor = System.Drawing.Color.Black;
            this.TextBox20.CanShrink = true;
            this.TextBox20.Height = 0.1574803F;
            this.TextBox20.Left = 5.669291F;
            this.TextBox20.Name = "TextBox20";
            this.TextBox20.Style = "text-align: right; ";
            this.TextBox20.Text = null;
            this.TextBox20.Top = 0F;
            this.TextBox20.Width = 0.984252F;
            // 
            // Label17
            // 
            this.Label17.Border.BottomColor = System.Drawing.Color.Black;
            this.Label17.Border.LeftColor = System.Drawing.Color.Black;
            this.Label17.Border.RightColor = System.Drawing.Color.Black;
            this.Label17.Border.TopColor = System.Drawing.Color.Black;
            this.Label17.Height = 0.1574803F;
            this.Label17.HyperLink = null;
            this.Label17.Left = 3.897638F;
            this.Label17.Name = "Label17";
            this.Label17.Style = "text-align: right; ";
            this.Label17.Text = "Summa fastighetsägare:";
            this.Label17.Top = 0F;
            this.Label17.Width = 1.653543F;
            // 
            // GroupHeader2
            // 
            this.GroupHeader2.Controls.AddRange(new GrapeCity.ActiveReports.SectionReportModel.ARControl[] {
            this.Label4,
            this.Label5,
            this.Label7,
            this.Label8,
            this.Label9,
            this.Label10,
            this.Label11,
            this.TextBox14,
            this.TextBox15});
            this.GroupHeader2.DataField = "Fastighets-ID";
            this.GroupHeader2.Height = 0.4330709F;
            this.GroupHeader2.Name = "GroupHeader2";
            // 
            // Label4
            // 
            this.Label4.Border.BottomColor = System.Drawing.Color.Black;
            this.Label4.Border.LeftColor = System.Drawing.Color.Black;
            this.Label4.Border.RightColor = System.Drawing.Color.Black;
            this.Label4.Border.TopColor = System.Drawing.Color.Black;
            this.Label4.Height = 0.1574803F;
            this.Label4.HyperLink = null;
            this.Label4.Left = 0F;
            this.Label4.Name = "Label4";
            this.Label4.Style = "";
            this.Label4.Text = "Objektsnummer";
            this.Label4.Top = 0.2755906F;
            this.Label4.Width = 0.984252F;
            // 
            // Label5
            // 
            this.Label5.Border.BottomColor = System.Drawing.Color.Black;
            this.Label5.Border.LeftColor = System.Drawing.Color.Black;
            this.Label5.Border.RightColor = System.Drawing.Color.Black;
            this.Label5.Border.TopColor = System.Drawing.Color.Black;
            this.Label5.Height = 0.1458333F;
            this.Label5.HyperLink = null;
            this.Label5.Left = 3.643867F;
            this.Label5.Name = "Label5";
            this.Label5.Style = "";
            this.Label5.Text = "Objekttyp";
            this.Label5.Top = 0.2773129F;
            this.Label5.Width = 0.78125F;
            // 
            // Label7
            // 
            this.Label7.Border.BottomColor = System.Drawing.Color.Black;
            this.Label7.Border.LeftColor = System.Drawing.Color.Black;
            this.Label7.Border.RightColor = System.Drawing.Color.Black;
            this.Label7.Border.TopColor = System.Drawing.Color.Black;
            this.Label7.Height = 0.1574803F;
            this.Label7.HyperLink = null;
            this.Label7.Left = 5.669291F;
            this.Label7.Name = "Label7";
            this.Label7.Style = "text-align: right; ";
            this.Label7.Text = "Ingående saldo";
            this.Label7.Top = 0.2755906F;
            this.Label7.Width = 0.9842522F;
            // 
            // Label8
            // 
            this.Label8.Border.BottomColor = System.Drawing.Color.Black;
            this.Label8.Border.LeftColor = System.Drawing.Color.Black;
            this.Label8.Border.RightColor = System.Drawing.Color.Black;
            this.Label8.Border.TopColor = System.Drawing.Color.Black;
            this.Label8.Height = 0.1458333F;
            this.Label8.HyperLink = null;
            this.Label8.Left = 7.086615F;
            this.Label8.Name = "Label8";
            this.Label8.Style = "text-align: right; ";
            this.Label8.Text = "Aviserat";
            this.Label8.Top = 0.2755906F;
            this.Label8.Width = 0.78125F;
            // 
            // Label9
            // 
            this.Label9.Border.BottomColor = System.Drawing.Color.Black;
            this.Label9.Border.LeftColor = System.Drawing.Color.Black;
            this.Label9.Border.RightColor = System.Drawing.Color.Black;
            this.Label9.Border.TopColor = System.Drawing.Color.Black;
            this.Label9.Height = 0.1574803F;
            this.Label9.HyperLink = null;
            this.Label9.Left = 1.181102F;
            this.Label9.Name = "Label9";
            this.Label9.Style = "";
            this.Label9.Text = "Namn";
            this.Label9.Top = 0.2755906F;
            this.Label9.Width = 0.4330708F;
            // 
            // Label10
            // 
            this.Label10.Border.BottomColor = System.Drawing.Color.Black;
            this.Label10.Border.LeftColor = System.Drawing.Color.Black;
            this.Label10.Border.RightColor = System.Drawing.Color.Black;
            this.Label10.Border.TopColor = System.Drawing.Color.Black;
            this.Label10.Height = 0.1458333F;
            this.Label10.HyperLink = null;
            this.Label10.Left = 8.149607F;
            this.Label10.Name = "Label10";
            this.Label10.Style = "text-align: right; ";
            this.Label10.Text = "Inbetalt";
            this.Label10.Top = 0.2755906F;
            this.Label10.Width = 0.78125F;
            // 
            // Label11
            // 
            this.Label11.Border.BottomColor = System.Drawing.Color.Black;
            this.Label11.Border.LeftColor = System.Drawing.Color.Black;
            this.Label11.Border.RightColor = System.Drawing.Color.Black;
            this.Label11.Border.TopColor = System.Drawing.Color.Black;
            this.Label11.Height = 0.1458333F;
            this.Label11.HyperLink = null;
            this.Label11.Left = 9.488189F;
            this.Label11.Name = "Label11";
            this.Label11.Style = "text-align: right; ";
            this.Label11.Text = "Total fodran/kund";
            this.Label11.Top = 0.2668962F;
            this.Label11.Width = 1.259843F;
            // 
            // TextBox14
            // 
            this.TextBox14.Border.BottomColor = System.Drawing.Color.Black;
            this.TextBox14.Border.LeftColor = System.Drawing.Color.Black;
            this.TextBox14.Border.RightColor = System.Drawing.Color.Black;
            this.TextBox14.Border.TopColor = System.Drawing.Color.Black;
            this.TextBox14.DataField = "Fastighetsnummer";
            this.TextBox14.Height = 0.1770833F;
            this.TextBox14.Left = 0F;
            this.TextBox14.Name = "TextBox14";
            this.TextBox14.Style = "ddo-char-set: 1; font-weight: bold; font-style: italic; font-size: 9pt; ";
            this.TextBox14.Text = null;
            this.TextBox14.Top = 0F;
            this.TextBox14.Width = 6.302083F;
            // 
            // TextBox15
            // 
            this.TextBox15.Border.BottomColor = System.Drawing.Color.Black;
            this.TextBox15.Border.LeftColor = System.Drawing.Color.Black;
            this.TextBox15.Border.RightColor = System.Drawing.Color.Black;
            this.TextBox15.Border.TopColor = System.Drawing.Color.Black;
            this.TextBox15.DataField = "Fastighetsnamn";
            this.TextBox15.Height = 0.1145833F;
            this.TextBox15.Left = 4.822917F;
            this.TextBox15.Name = "TextBox15";
            this.TextBox15.Style = "";
            this.TextBox15.Text = null;
            this.TextBox15.Top = 0.01041667F;
            this.TextBox15.Visible = false;
            this.TextBox15.Width = 0.6458333F;
            // 
            // GroupFooter2
            // 
            this.GroupFooter2.Controls.AddRange(new GrapeCity.ActiveReports.SectionReportModel.ARControl[] {
            this.TextBox5,
            this.TextBox10,
            this.TextBox12,
            this.TextBox13,
            this.Label16});
            this.GroupFooter2.Height = 0.1770833F;
            this.GroupFooter2.Name = "GroupFooter2";
            // 
            // TextBox5
            // 
            this.TextBox5.Border.BottomColor = System.Drawing.Color.Black;
            this.TextBox5.Border.LeftColor = System.Drawing.Color.Black;
            this.TextBox5.Border.RightColor = System.Drawing.Color.Black;
            this.TextBox5.Border.TopColor = System.Drawing.Color.Black;
            this.TextBox5.CanShrink = true;
            this.TextBox5.Height = 0.1574803F;
            this.TextBox5.Left = 7.828495F;
            this.TextBox5.Name = "TextBox5";
            this.TextBox5.Style = "text-align: right; ";
            this.TextBox5.Text = null;
            this.TextBox5.Top = 0F;
            this.TextBox5.Width = 1.102362F;
            // 
            // TextBox10
            // 
            this.TextBox10.Border.BottomColor = System.Drawing.Color.Black;
            this.TextBox10.Border.LeftColor = System.Drawing.Color.Black;
            this.TextBox10.Border.RightColor = System.Drawing.Color.Black;
            this.TextBox10.Border.TopColor = System.Drawing.Color.Black;
            this.TextBox10.CanShrink = true;
            this.TextBox10.Height = 0.1574803F;
            this.TextBox10.Left = 9.251969F;
            this.TextBox10.Name = "TextBox10";
            this.TextBox10.Style = "text-align: right; ";
            this.TextBox10.Text = null;
            this.TextBox10.Top = 0F;
            this.TextBox10.Width = 1.496063F;
            // 
            // TextBox12
            // 
            this.TextBox12.Border.BottomColor = System.Drawing.Color.Black;
            this.TextBox12.Border.LeftColor = System.Drawing.Color.Black;
            this.TextBox12.Border.RightColor = System.Drawing.Color.Black;
            this.TextBox12.Border.TopColor = System.Drawing.Color.Black;
            this.TextBox12.CanShrink = true;
            this.TextBox12.Height = 0.1574803F;
            this.TextBox12.Left = 6.804873F;
            this.TextBox12.Name = "TextBox12";
            this.TextBox12.Style = "text-align: right; ";
            this.TextBox12.Text = null;
            this.TextBox12.Top = 0F;
            this.TextBox12.Width = 1.062992F;
            // 
            // TextBox13
            // 
            this.TextBox13.Border.BottomColor = System.Drawing.Color.Black;
            this.TextBox13.Border.LeftColor = System.Drawing.Color.Black;
            this.TextBox13.Border.RightColor = System.Drawing.Color.Black;
            this.TextBox13.Border.TopColor = System.Drawing.Color.Black;
            this.TextBox13.CanShrink = true;
            this.TextBox13.Height = 0.1574803F;
            this.TextBox13.Left = 5.669291F;
            this.TextBox13.Name = "TextBox13";
            this.TextBox13.Style = "text-align: right; ";
            this.TextBox13.Text = null;
            this.TextBox13.Top = 0F;
            this.TextBox13.Width = 0.984252F;
            // 
            // Label16
            // 
            this.Label16.Border.BottomColor = System.Drawing.Color.Black;
            this.Label16.Border.LeftColor = System.Drawing.Color.Black;
            this.Label16.Border.RightColor = System.Drawing.Color.Black;
            this.Label16.Border.TopColor = System.Drawing.Color.Black;
            this.Label16.Height = 0.1574803F;
            this.Label16.HyperLink = null;
            this.Label16.Left = 4.291338F;
            this.Label16.Name = "Label16";
            this.Label16.Style = "text-align: right; ";
            this.Label16.Text = "Summa fastighet:";
            this.Label16.Top = 0F;
            this.Label16.Width = 1.259843F;
            // 
            // rpt_avst
            // 
            this.MasterReport = false;
            this.PageSettings.DefaultPaperSize = false;
            this.PageSettings.Margins.Bottom = 0.3937008F;
            this.PageSettings.Margins.Left = 0.3937008F;
            this.PageSettings.Margins.Right = 0.3937008F;
            this.PageSettings.Margins.Top = 0.7874016F;
            this.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Landscape;
            this.PageSettings.PaperHeight = 11.69291F;
            this.PageSettings.PaperKind = System.Drawing.Printing.PaperKind.A4;
            this.PageSettings.PaperWidth = 8.267716F;
            this.PrintWidth = 10.81102F;
            this.Sections.Add(this.PageHeader1);
            this.Sections.Add(this.GroupHeader1);
            this.Sections.Add(this.GroupHeader2);
            this.Sections.Add(this.Detail1);
            this.Sections.Add(this.GroupFooter2);
            this.Sections.Add(this.GroupFooter1);
            this.Sections.Add(this.PageFooter1);
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; color: Black; font-f" +
            "amily: \"Verdana\"; ddo-char-set: 204; font-size: 8pt; ", "Normal"));
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold; ", "Heading1", "Normal"));
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-family: Times New Roman; font-size: 14pt; font-weight: bold; font-style: italic" +
            "; ", "Heading2", "Normal"));
            this.StyleSheet.Add(new DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold; ", "Heading3", "Normal"));
            ((System.ComponentModel.ISupportInitialize)(this.Label1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label12)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label13)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label15)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox6)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox3)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox4)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox7)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox8)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox9)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label3)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label14)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox18)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox16)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox17)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox19)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox20)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label17)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label4)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label5)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label7)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label8)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label9)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label10)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label11)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox14)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox15)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox5)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox10)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox12)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TextBox13)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label16)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();

		}


		#endregion
		
		
		/// <summary>
		/// Replaces the designer placeholder texts on every page with the print time, the page
		/// number and the program version.
		/// </summary>
		private void PageFooter1_Format(object sender, System.EventArgs e)
		{
			this.Label14.Text = "Utskrivet " + Microsoft.VisualBasic.DateAndTime.Now.ToShortDateString() + " " + Microsoft.VisualBasic.DateAndTime.Now.ToShortTimeString();
			// A null CurrentUser just drops the " av" name suffix, but progsettings itself must be
			// set or this line fails.
			if (this.progsettings.CurrentUser != null) {
                this.Label14.Text += " av " + this.progsettings.CurrentUser.Namn;
            }
			this.Label3.Text = "Sida " + this.PageNumber;
			// Centres the page number on the print width; with PrintWidth 10.81102 and width
			// 0.5564306, Left becomes about 5.4055 - 0.2782 = 5.1273.
			this.Label3.Left = this.PrintWidth / 2 - this.Label3.Width / 2;
			this.Label2.Text = "Utskrivet från dinafastigheter ver " + this.progversion;
			// Right-aligns the version text: 10.81102 - 2.707021 gives a Left of about 8.104. An
			// unset progversion leaves the text ending in "ver ".
			this.Label2.Left = this.PrintWidth - this.Label2.Width;
		}
		
		
		/// <summary>
		/// Appends the hidden bound property name to the bound property number, so "12" and "Park"
		/// show as "12, Park"; an empty name leaves a trailing ", ".
		/// </summary>
		private void GroupHeader2_Format(object sender, System.EventArgs e)
		{
			this.TextBox14.Text = this.TextBox14.Text + ", " + this.TextBox15.Text;
		}
		
		
		/// <summary>
		/// Label13 (beside "Bokföringsdatum:") shows the period end, and Label15 (beside "Ingående
		/// saldo per:") shows the period start.
		/// </summary>
		private void PageHeader1_Format(object sender, System.EventArgs e)
		{
			this.Label13.Text = this.datum.Tom;
			this.Label15.Text = this.datum.From;			
		}

		/// <summary>
		/// Binds each value, in order, to the next "?" placeholder in sql, so callers must list
		/// values in the same order as the placeholders, repeating a value for every placeholder
		/// that uses it. The caller owns the returned open recordset and closes it.
		/// </summary>
		private ADODB.Recordset OpenRecordset(string sql, params object[] values)
		{
			var cmd = new ADODB.Command();
			cmd.ActiveConnection = this.Conn;
			cmd.CommandText = sql;
			cmd.CommandType = ADODB.CommandTypeEnum.adCmdText;
			foreach (object value in values) {
				// Null is sent as an empty string; the size is kept at least 1 so an empty string
				// still gets a valid variable-length parameter size.
				if (value == null || value is string) {
					string text = (string)value ?? "";
					cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, text.Length), text));
				} else {
					// Every non-string value is bound as adInteger, which is why the agreement ID
					// is passed as an int.
					cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 0, value));
				}
			}
			var rs = new ADODB.Recordset();
			rs.Open(cmd, Type.Missing, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic, -1);
			return rs;
		}
		
		/// <summary>
		/// Runs once per detail row and computes four figures for the row's agreement. The notified
		/// amount is the non-reversed notices dated within the period. The opening balance is the
		/// outstanding rest on notices due before the period, plus payments and credits on those
		/// notices recorded from the period start onward. Payments and credits within the period
		/// are summed the same way. The total claim is the opening balance minus those payments.
		/// Each figure is also added to the property sums.
		/// </summary>
		private void Detail1_Format(object sender, System.EventArgs e)
		{
            
            long my_avtalsid = 0;
            // TextBox8 is the hidden box bound to Avtals-ID; an empty value gives ID 0.
            if (this.TextBox8.Text.Trim() != "") {
                my_avtalsid = Conversions.ToLong(this.TextBox8.Text);
            }
            cl_skapa.avtal my_avtal = this.avtcoll.GetObjektFromID(my_avtalsid);

            this.TextBox2.Text = "0,00 kr";
            this.TextBox3.Text = "0,00 kr";
            this.TextBox4.Text = "0,00 kr";
            this.TextBox7.Text = "0,00 kr";

            bool block = false;
            double avirad_belopp = 0.0;
            double avibelopp = 0;
            double saldo = 0.0;
            // A null lookup result goes to the else branch, which blanks the row.
            if ((my_avtal != null)) {
                // block marks an agreement outside the period: it ended before the period start (a
                // Tom of ____-__-__ skips this check), or it started after the period start. These
                // are ordinal string comparisons, which follow date order only for fixed-width
                // year-month-day text.
                if (my_avtal.Tom != "____-__-__" & Operators.CompareString(my_avtal.Tom, datum.From, false) < 0) {
                    block = true;
                } else if (Operators.CompareString(my_avtal.From, datum.From, false) > 0) {
                    block = true;
                }

                int avtalsid = Conversions.ToInteger(my_avtal.ID);
                string SQL = "SELECT Avier.Belopp, Avier.[From], Avier.[Avtals-ID], Avier.Backad";
				// Query one: notices for this agreement dated within From..Tom inclusive.
				SQL = SQL + " FROM Avier WHERE (((Avier.[From])>=? And (Avier.[From])<=?) AND ((Avier.[Avtals-ID])=?));" ;
                var rs = OpenRecordset(SQL, datum.From, datum.Tom, avtalsid);
                while (!rs.EOF) {
                    // Only rows with Backad equal to 0 count toward the notified amount.
                    if (Operators.ConditionalCompareObjectEqual(rs.Fields["Backad"].Value, 0, false)) {
                        avirad_belopp = Conversions.ToDouble(Operators.AddObject(avirad_belopp, rs.Fields["Belopp"].Value));
                    }
                    rs.MoveNext();
                }
                rs.Close();
                rs = null;

                this.sumaviserat = this.sumaviserat + avirad_belopp;
                this.TextBox3.Text = Strings.Format(avirad_belopp, "#,##0") + " kr";

                // Query two sums Rest over notices due before the period start. Grouping by Backad
                // can return one row per Backad value, and the HAVING clause drops groups that sum
                // to zero.
                SQL = "SELECT Avier.[Avtals-ID], Avier.Backad, Sum(Avier.Rest) AS SummaförRest";
                SQL = SQL + " FROM Avier WHERE (((Avier.FFDatum)<?))";
                SQL += " GROUP BY Avier.[Avtals-ID], Avier.Backad";
                SQL = SQL + " HAVING (((Avier.[Avtals-ID])=?) AND ((Sum(Avier.Rest))<>0));" ;
                rs = OpenRecordset(SQL, datum.From, avtalsid);
                while (!rs.EOF) {
                    try {
                        // Each group's sum is added to saldo; the text written here is overwritten
                        // after the next query.
                        this.TextBox2.Text = Strings.Format(Conversions.ToDouble(rs.Fields["SummaförRest"].Value), "#,##0") + " kr";
                        saldo += Conversions.ToDouble(rs.Fields["SummaförRest"].Value);
                    }
                    catch (Exception) {
                        this.TextBox2.Text = Strings.Format(0, "#,##0") +" kr";
                        saldo = 0.0;
                    }
                    rs.MoveNext();
                }
                rs.Close();
                rs = null;


                // Query three takes rows on notices due before the period start that were recorded
                // on or after it and are payments, credits or reversals. Each OR branch repeats
                // the agreement and date tests, hence nine parameters.
                SQL = "SELECT Avier.[Avtals-ID], Avier.FFDatum, Avier.Backad, Avirader.Belopp1, Avirader.betalning, Avirader.kreditering, Avirader.ångrad";
                SQL += " FROM Avier INNER JOIN Avirader ON Avier.[Avi-ID] = Avirader.[Avi-ID]";
				SQL = SQL + " WHERE (((Avier.[Avtals-ID])=?) AND ((Avier.FFDatum)<?) AND ((Avirader.Datum)>=?) AND ((Avirader.betalning)=1)) OR (((Avier.[Avtals-ID])=?) AND ((Avier.FFDatum)<?) AND ((Avirader.Datum)>=?) AND ((Avirader.kreditering)=1)) OR (((Avier.[Avtals-ID])=?) AND ((Avier.FFDatum)<?) AND ((Avirader.Datum)>=?) AND ((Avirader.ångrad)=1));" ;
                rs = OpenRecordset(SQL, avtalsid, datum.From, datum.From, avtalsid, datum.From, datum.From, avtalsid, datum.From, datum.From);
				while (!rs.EOF) {
					// A payment or credit that is not reversed adds Belopp1, a reversed payment or
					// credit is ignored, and any other reversed row subtracts Belopp1. For
					// example, a rest of 1000 plus an unreversed payment row of 300 gives saldo
					// 1300.
					if (Operators.ConditionalCompareObjectEqual(rs.Fields["betalning"].Value, 1, false) & Operators.ConditionalCompareObjectEqual(rs.Fields["ångrad"].Value, 0, false)) {
						saldo = Conversions.ToDouble(Operators.AddObject(saldo, rs.Fields["Belopp1"].Value));
                    } else if (Operators.ConditionalCompareObjectEqual(rs.Fields["kreditering"].Value, 1, false) & Operators.ConditionalCompareObjectEqual(rs.Fields["ångrad"].Value, 0, false)) {
						saldo = Conversions.ToDouble(Operators.AddObject(saldo, rs.Fields["Belopp1"].Value));
					}  else if (Operators.ConditionalCompareObjectEqual(rs.Fields["betalning"].Value, 1, false) & Operators.ConditionalCompareObjectEqual(rs.Fields["ångrad"].Value, 1, false)) {
                        ;
					}  else if (Operators.ConditionalCompareObjectEqual(rs.Fields["kreditering"].Value, 1, false) & Operators.ConditionalCompareObjectEqual(rs.Fields["ångrad"].Value, 1, false)) {
                        ;
					}  else if (Operators.ConditionalCompareObjectEqual(rs.Fields["ångrad"].Value, 1, false)) {
						saldo = Conversions.ToDouble(Operators.SubtractObject(saldo, rs.Fields["Belopp1"].Value));
                    }
                    rs.MoveNext();
                }
                rs.Close();
                rs = null;

                // Shows the final opening balance, replacing the per-group text written by query
                // two.
                this.TextBox2.Text = Strings.Format(saldo, "#,##0") + " kr" ;

				// Joins all tenant names of the agreement with ", "; an agreement with no tenants
				// leaves the name column empty.
				this.TextBox6.Text = "";
				foreach (cl_skapa.hyresgäst h in my_avtal.Hyresgäster) {
					if (this.TextBox6.Text == "") {
                        this.TextBox6.Text = h.Namn;
                    } else {
                        this.TextBox6.Text += ", " + h.Namn;
                    }
                }

                SQL = "SELECT Avier.[Avtals-ID], Avier.FFDatum, Avier.Backad, Avirader.Belopp1, Avirader.betalning, Avirader.kreditering, Avirader.ångrad";
                SQL += " FROM Avier INNER JOIN Avirader ON Avier.[Avi-ID] = Avirader.[Avi-ID]";
				// Query four applies the same row rules to rows recorded within From..Tom
				// inclusive, whatever the notice's due date.
				SQL = SQL + " WHERE (((Avier.[Avtals-ID])=?) AND ((Avirader.Datum)>=?) AND ((Avirader.Datum)<=?) AND ((Avirader.betalning)=1)) OR (((Avier.[Avtals-ID])=?) AND ((Avirader.Datum)>=?) AND ((Avirader.Datum)<=?) AND ((Avirader.kreditering)=1)) OR (((Avier.[Avtals-ID])=?) AND ((Avirader.Datum)>=?) AND ((Avirader.Datum)<=?) AND ((Avirader.ångrad)=1));" ;
                rs = OpenRecordset(SQL, avtalsid, datum.From, datum.Tom, avtalsid, datum.From, datum.Tom, avtalsid, datum.From, datum.Tom);
				while (!rs.EOF) {
					if (Operators.ConditionalCompareObjectEqual(rs.Fields["betalning"].Value, 1, false) & Operators.ConditionalCompareObjectEqual(rs.Fields["ångrad"].Value, 0, false)) {
						avibelopp = Conversions.ToDouble(Operators.AddObject(avibelopp, rs.Fields["Belopp1"].Value));
                    } else if (Operators.ConditionalCompareObjectEqual(rs.Fields["kreditering"].Value, 1, false) & Operators.ConditionalCompareObjectEqual(rs.Fields["ångrad"].Value, 0, false)) {
						avibelopp = Conversions.ToDouble(Operators.AddObject(avibelopp, rs.Fields["Belopp1"].Value));
					}  else if (Operators.ConditionalCompareObjectEqual(rs.Fields["betalning"].Value, 1, false) & Operators.ConditionalCompareObjectEqual(rs.Fields["ångrad"].Value, 1, false)) {
                        ;
					}  else if (Operators.ConditionalCompareObjectEqual(rs.Fields["kreditering"].Value, 1, false) & Operators.ConditionalCompareObjectEqual(rs.Fields["ångrad"].Value, 1, false)) {
                        ;
					}  else if (Operators.ConditionalCompareObjectEqual(rs.Fields["ångrad"].Value, 1, false)) {
						avibelopp = Conversions.ToDouble(Operators.SubtractObject(avibelopp, rs.Fields["Belopp1"].Value));
                    }
                    rs.MoveNext();
                }
                rs.Close();
                rs = null;

                this.TextBox4.Text = Strings.Format(avibelopp, "#,##0") + " kr" ;
                // The period payments feed the Inbetalt column and the property's paid sum.
                this.suminbet = this.suminbet + avibelopp;

				//Hämta ingående saldo
                this.sumingsaldo += saldo;
                // The opening balance goes into the property sum before being reduced. Continuing
                // the example, 1300 opening minus 300 paid leaves a total claim of 1000; the
                // notified amount does not enter this figure.
                saldo = saldo - avibelopp;

			} else {
                // No matching agreement: every figure stays zero and the text boxes are emptied,
                // except the owner-group fields outside the detail.
                this.TextBox1.Text = "";
                this.TextBox2.Text = "";
                this.TextBox3.Text = "";
                this.TextBox4.Text = "";
                this.TextBox6.Text = "";
                this.TextBox7.Text = "";
                this.TextBox8.Text = "";
                this.TextBox9.Text = "";
            }

            // Runs for every row; a row without an agreement adds 0.
            this.totalfordran += saldo;

            // The total is shown unless the agreement is outside the period and all three amounts
            // are zero. A row with no agreement has block false, so it still shows "0 kr" here.
            if (saldo != 0 | avirad_belopp != 0 | avibelopp != 0 | block == false) {
                this.TextBox7.Text = Strings.Format(saldo,"#,##0") + " kr" ;

            } else if (block == true) {
                // Blanks the whole row, including the name; with CanShrink set on the section and
                // its boxes, the emptied row can collapse.
                this.TextBox.Text = "";
                this.TextBox1.Text = "";
                this.TextBox2.Text = "";
                this.TextBox3.Text = "";
                this.TextBox4.Text = "";
                this.TextBox6.Text = "";
                this.TextBox7.Text = "";
                this.TextBox8.Text = "";
                this.TextBox9.Text = "";
            }

		}
		

		/// <summary>
		/// Fires after the last detail row of a property and prints the property sums. It rolls
		/// them into the owner sums and then zeroes them, so the next property starts from zero.
		/// </summary>
		private void GroupFooter2_Format(object sender, System.EventArgs e)
		{
			this.TextBox10.Text = Strings.Format(this.totalfordran, "#,##0") + " kr" ;
			this.TextBox5.Text = Strings.Format(this.suminbet, "#,##0") + " kr" ;
			this.TextBox12.Text = Strings.Format(this.sumaviserat, "#,##0") + " kr" ;
			this.TextBox13.Text = Strings.Format(this.sumingsaldo, "#,##0") + " kr" ;
			
			// This has to happen before the reset below, and because this footer precedes the
			// owner footer in Sections, the last property of an owner is counted before
			// GroupFooter1_Format prints.
			this.totalfordran_äg += this.totalfordran;
			this.suminbet_äg += this.suminbet;
			this.sumaviserat_äg += this.sumaviserat;
			this.sumingsaldo_äg += this.sumingsaldo;
			
			this.totalfordran = 0;
			this.suminbet = 0;
			this.sumaviserat = 0;
			this.sumingsaldo = 0;
		}
		
		/// <summary>
		/// Prints the owner sums accumulated from each property footer, then zeroes them for the
		/// next owner, who starts on a new page.
		/// </summary>
		private void GroupFooter1_Format(object sender, System.EventArgs e)
		{
			this.TextBox16.Text = Strings.Format(this.totalfordran_äg, "#,##0") + " kr" ;
			this.TextBox17.Text = Strings.Format(this.suminbet_äg, "#,##0") + " kr" ;
			this.TextBox19.Text = Strings.Format(this.sumaviserat_äg, "#,##0") + " kr" ;
			this.TextBox20.Text = Strings.Format(this.sumingsaldo_äg, "#,##0") + " kr" ;
			
			this.totalfordran_äg = 0;
			this.suminbet_äg = 0;
			this.sumaviserat_äg = 0;
			this.sumingsaldo_äg = 0;
		}

        private GrapeCity.ActiveReports.SectionReportModel.Line _Line1;
        private GrapeCity.ActiveReports.SectionReportModel.Line Line1
        {
            get => _Line1;
            set => _Line1 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.Label _Label2;
        private GrapeCity.ActiveReports.SectionReportModel.Label Label2
        {
            get => _Label2;
            set => _Label2 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.Label _Label3;
        private GrapeCity.ActiveReports.SectionReportModel.Label Label3
        {
            get => _Label3;
            set => _Label3 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.Label _Label14;
        private GrapeCity.ActiveReports.SectionReportModel.Label Label14
        {
            get => _Label14;
            set => _Label14 = value;
        }

        /// <summary>
        /// Backing fields for the group sections whose properties above wire and unwire the Format
        /// handlers.
        /// </summary>
        private GrapeCity.ActiveReports.SectionReportModel.GroupHeader _GroupHeader1;
        private GrapeCity.ActiveReports.SectionReportModel.GroupFooter _GroupFooter1;
        private GrapeCity.ActiveReports.SectionReportModel.GroupHeader _GroupHeader2;
        private GrapeCity.ActiveReports.SectionReportModel.GroupFooter _GroupFooter2;

        private GrapeCity.ActiveReports.SectionReportModel.TextBox _TextBox18;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox TextBox18
        {
            get => _TextBox18;
            set => _TextBox18 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.Label _Label4;
        private GrapeCity.ActiveReports.SectionReportModel.Label Label4
        {
            get => _Label4;
            set => _Label4 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.Label _Label5;
        private GrapeCity.ActiveReports.SectionReportModel.Label Label5
        {
            get => _Label5;
            set => _Label5 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.Label _Label7;
        private GrapeCity.ActiveReports.SectionReportModel.Label Label7
        {
            get => _Label7;
            set => _Label7 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.Label _Label8;
        private GrapeCity.ActiveReports.SectionReportModel.Label Label8
        {
            get => _Label8;
            set => _Label8 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.Label _Label9;
        private GrapeCity.ActiveReports.SectionReportModel.Label Label9
        {
            get => _Label9;
            set => _Label9 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.Label _Label10;
        private GrapeCity.ActiveReports.SectionReportModel.Label Label10
        {
            get => _Label10;
            set => _Label10 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.Label _Label11;
        private GrapeCity.ActiveReports.SectionReportModel.Label Label11
        {
            get => _Label11;
            set => _Label11 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.TextBox _TextBox14;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox TextBox14
        {
            get => _TextBox14;
            set => _TextBox14 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.TextBox _TextBox15;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox TextBox15
        {
            get => _TextBox15;
            set => _TextBox15 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.Line _Line;
        private GrapeCity.ActiveReports.SectionReportModel.Line Line
        {
            get => _Line;
            set => _Line = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.TextBox _TextBox;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox TextBox
        {
            get => _TextBox;
            set => _TextBox = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.TextBox _TextBox6;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox TextBox6
        {
            get => _TextBox6;
            set => _TextBox6 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.TextBox _TextBox1;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox TextBox1
        {
            get => _TextBox1;
            set => _TextBox1 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.TextBox _TextBox2;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox TextBox2
        {
            get => _TextBox2;
            set => _TextBox2 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.TextBox _TextBox3;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox TextBox3
        {
            get => _TextBox3;
            set => _TextBox3 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.TextBox _TextBox4;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox TextBox4
        {
            get => _TextBox4;
            set => _TextBox4 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.TextBox _TextBox7;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox TextBox7
        {
            get => _TextBox7;
            set => _TextBox7 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.Label _Label1;
        private GrapeCity.ActiveReports.SectionReportModel.Label Label1
        {
            get => _Label1;
            set => _Label1 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.Label _Label12;
        private GrapeCity.ActiveReports.SectionReportModel.Label Label12
        {
            get => _Label12;
            set => _Label12 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.Label _Label13;
        private GrapeCity.ActiveReports.SectionReportModel.Label Label13
        {
            get => _Label13;
            set => _Label13 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.Label _Label15;
        private GrapeCity.ActiveReports.SectionReportModel.Label Label15
        {
            get => _Label15;
            set => _Label15 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.TextBox _TextBox8;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox TextBox8
        {
            get => _TextBox8;
            set => _TextBox8 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.TextBox _TextBox9;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox TextBox9
        {
            get => _TextBox9;
            set => _TextBox9 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.TextBox _TextBox10;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox TextBox10
        {
            get => _TextBox10;
            set => _TextBox10 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.TextBox _TextBox12;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox TextBox12
        {
            get => _TextBox12;
            set => _TextBox12 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.TextBox _TextBox13;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox TextBox13
        {
            get => _TextBox13;
            set => _TextBox13 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.TextBox _TextBox16;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox TextBox16
        {
            get => _TextBox16;
            set => _TextBox16 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.TextBox _TextBox17;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox TextBox17
        {
            get => _TextBox17;
            set => _TextBox17 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.TextBox _TextBox19;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox TextBox19
        {
            get => _TextBox19;
            set => _TextBox19 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.TextBox _TextBox20;
        private GrapeCity.ActiveReports.SectionReportModel.TextBox TextBox20
        {
            get => _TextBox20;
            set => _TextBox20 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.Label _Label17;
        private GrapeCity.ActiveReports.SectionReportModel.Label Label17
        {
            get => _Label17;
            set => _Label17 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.Label _Label16;
        private GrapeCity.ActiveReports.SectionReportModel.Label Label16
        {
            get => _Label16;
            set => _Label16 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.TextBox _TextBox5;
        internal virtual GrapeCity.ActiveReports.SectionReportModel.TextBox TextBox5
        {
            get => _TextBox5;
            set => _TextBox5 = value;
        }

        private GrapeCity.ActiveReports.SectionReportModel.Label _Label;
        private GrapeCity.ActiveReports.SectionReportModel.Label Label
        {
            get => _Label;
            set => _Label = value;
        }

        /// <summary>
        /// Period bounds: From is the start date and Tom the end date, both used as text in the
        /// date comparisons and query parameters.
        /// </summary>
        public Rapporter.Rapportdatum datum
		{
			get {
				 return myrepdat;
			}
			set {
				myrepdat = value;
			}
		}
		
		/// <summary>
		/// Connection every query in Detail1_Format runs on; it must be open before the report
		/// runs.
		/// </summary>
		public ADODB.Connection Conn
		{
			get {
				 return connobj;
			}
			set {
				connobj = value;
			}
		}
		
		/// <summary>
		/// Supplies the current user shown in the page footer.
		/// </summary>
		public cl_skapa.progsettings progsettings
		{
			get {
				return myprog;
			}
			set {
				myprog = value;
			}
		}
		
		/// <summary>
		/// Version text placed after "ver " in the page footer; empty unless the caller sets it.
		/// </summary>
		public string progversion
		{
			get { return myversion; }
			set { myversion = value; }
		}

    }
}
