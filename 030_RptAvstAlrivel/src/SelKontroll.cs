/*
 * Builds a selection panel for a report: a combo box of property owners read from the database,
 * and a date picker. Populate must run with an open ADODB connection before the combo box has any
 * entries. It can be called again, since it clears the old items first. The period property reads
 * the picker each time it is asked.
 */
using System.Drawing;
using System.Windows.Forms;
using cl_skapa;
using Rapporter;

namespace Rpt_AvstAlrivel
{
    /// <summary>
    /// Selection of the reconciliation list: one owner (or "[Alla]", ID -1) in ComboBox1 and the date
    /// from which notices are reconciled (period.From = period.Tom = that date).
    /// </summary>
    public class SelKontroll : UserControl
    {
        internal Label Label1 = new Label { Text = "Fastighetsägare:", Location = new Point(8, 12), AutoSize = true };
        internal ComboBox ComboBox1 = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Location = new Point(110, 8), Width = 260 };
        internal Label Label2 = new Label { Text = "Från datum:", Location = new Point(8, 42), AutoSize = true };
        internal DateTimePicker DateTimePicker1 = new DateTimePicker { Format = DateTimePickerFormat.Short, Location = new Point(110, 38), Width = 120 };

        public progsettings progsettings { get; set; }

        public SelKontroll()
        {
            Controls.AddRange(new Control[] { Label1, ComboBox1, Label2, DateTimePicker1 });
            Size = new Size(400, 80);
        }

        public void Populate(ADODB.Connection conn)
        {
            ComboBox1.Items.Clear();
            // "[Alla]" is added before the query rows, so it sits at index 0, above the owners
            // sorted by name.
            ComboBox1.Items.Add(new Fastägare(-1, "[Alla]"));
            var rs = new ADODB.Recordset();
            rs.Open("SELECT [Fastighetsägare-ID], Namn FROM Fastighetsägare ORDER BY Namn;", conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic);
            while (!rs.EOF)
            {
                ComboBox1.Items.Add(new Fastägare(System.Convert.ToInt64(rs.Fields["Fastighetsägare-ID"].Value), System.Convert.ToString(rs.Fields["Namn"].Value)));
                rs.MoveNext();
            }
            rs.Close();
            // Selecting index 0 makes "[Alla]" the default choice after every refill.
            ComboBox1.SelectedIndex = 0;
        }

        public Rapportdatum period
        {
            get
            {
                var per = new Rapportdatum();
                // ToShortDateString follows the current culture, so the format of From depends on
                // the machine's settings.
                per.From = DateTimePicker1.Value.ToShortDateString();
                per.Tom = per.From;
                return per;
            }
        }
    }
}
