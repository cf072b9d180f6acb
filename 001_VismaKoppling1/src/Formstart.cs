/*
 * A Windows Forms window whose buttons each create a new VismaBridge and call one of its methods.
 * Most calls pass the integer parsed from the owner ID box, and one also passes the date text as
 * typed. The company, chart-of-accounts and series lookups store the returned collections in form
 * fields, replacing earlier results. The last button builds one fixed voucher from six hard-coded
 * posting rows and sends it for the entered ID. The fields are the only state kept between clicks,
 * so the buttons can be pressed in any order.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Collections.ObjectModel;

namespace VismaKoppling1
{
    public partial class Formstart : Form
    {
        /// <summary>
        /// Each field starts empty and is replaced by the collection the matching lookup returns.
        /// </summary>
        Collection<Foretag> ftg = new System.Collections.ObjectModel.Collection<Foretag>() ;
        Collection<Konto> kplan = new System.Collections.ObjectModel.Collection<Konto>();
        Collection<Serie> ser = new System.Collections.ObjectModel.Collection<Serie>();
        
        public Formstart()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Handles the button labelled "ID". int.Parse throws a FormatException if the owner ID box
        /// is empty or not an integer, so no transfer is attempted then.
        /// </summary>
        private void button1_Click(object sender, EventArgs e)
        {
            string HttpRet;

            VismaBridge cl1 = new VismaBridge();
            HttpRet = cl1.StartTransfer(int.Parse(tbFastighetsagare.Text));
          

        }

        private void btnDatum_Click(object sender, EventArgs e)
        {
            string HttpRet;

            VismaBridge cl1 = new VismaBridge();
            // The date text is passed without checking, so an empty box sends an empty string.
            HttpRet = cl1.StartTransferForDate(int.Parse(tbFastighetsagare.Text),tbDatum.Text);


        }

        private void btnSokForetag_Click(object sender, EventArgs e)
        {
            VismaBridge cl1 = new VismaBridge();

            // This lookup is the only one that does not read either text box.
            ftg = cl1.hittaFöretagsnamn() ;


        }

        private void btnhämtakontoplan_Click(object sender, EventArgs e)
        {
            VismaBridge cl1 = new VismaBridge();

            kplan = cl1.hämtakontoplan(int.Parse(tbFastighetsagare.Text));

        }

        private void buttonSerie_Click(object sender, EventArgs e)
        {
            VismaBridge cl1 = new VismaBridge();
            ser = cl1.hämtaserie(int.Parse(tbFastighetsagare.Text));
        }

        private void button2_Click(object sender, EventArgs e)
        {
            string HttpRet;
            // The rows form two journals of three rows each. In each journal the 3000 debit equals
            // the 2000 plus 1000 credits, so each group balances.
            List<siepost> myiepost = new List<siepost>();
            siepost p1 = new siepost();
            p1.mydatum = "2019-03-31" ;
	        p1.mydebet= "3000" ;
	        p1.mykredit= "0" ;
            p1.myjournal= "A34350002" ;
	        p1.mykonto= "2611" ;
	        p1.mykst= "1001" ;
            myiepost.Add(p1);

            siepost p2 = new siepost();
            p2.mydatum = "2019-03-31";
            p2.mydebet = "0";
            p2.mykredit = "2000";
            p2.myjournal = "A34350002";
            p2.mykonto = "3012";
            p2.mykst = "1001";
            myiepost.Add(p2);

            siepost p3 = new siepost();
            p3.mydatum = "2019-03-31";
            p3.mydebet = "0";
            p3.mykredit = "1000";
            p3.myjournal = "A34350002";
            p3.mykonto = "3012";
            p3.mykst = "1001";
            myiepost.Add(p3);

            siepost p4 = new siepost();
            p4.mydatum = "2019-08-30";
            p4.mydebet = "3000";
            p4.mykredit = "0";
            p4.myjournal = "A34350003";
            p4.mykonto = "2611";
            p4.mykst = "1002";
            myiepost.Add(p4);

            siepost p5 = new siepost();
            p5.mydatum = "2019-08-30";
            p5.mydebet = "0";
            p5.mykredit = "2000";
            p5.myjournal = "A34350003";
            p5.mykonto = "3012";
            p5.mykst = "1002";
            myiepost.Add(p5);

            siepost p6 = new siepost();
            p6.mydatum = "2019-08-30";
            p6.mydebet = "0";
            p6.mykredit = "1000";
            p6.myjournal = "A34350003";
            p6.mykonto = "3012";
            p6.mykst = "1002";
            myiepost.Add(p6);

            List<newverifikation> myverlista = new List<newverifikation>();
            // A single voucher carries all six rows, so both journals travel together in one call.
            newverifikation x = new newverifikation() ;
            x.serie = "H";
            x.kst = true;
            x.sadebet = 1000;
            x.sakredit = 1000;
            x.sierader = myiepost;
            myverlista.Add(x);

            VismaBridge cl1 = new VismaBridge();

            HttpRet = cl1.VerTillVisma(int.Parse(tbFastighetsagare.Text),myverlista);


        }

    }
}
