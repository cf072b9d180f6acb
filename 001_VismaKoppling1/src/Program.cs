/*
 * Turns on visual styles and default GDI text rendering before any window exists, as the second
 * call requires, then runs Formstart until it closes.
 */
using System;
using System.Windows.Forms;

namespace VismaKoppling1
{
    static class Program
    {
        /// <summary>
        /// Huvudingången för programmet.
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new Formstart());
        }
    }
}
