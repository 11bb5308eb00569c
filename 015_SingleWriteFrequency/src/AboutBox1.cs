/*
 * Builds a fixed-size dialog in code, taking its caption and label text from the running
 * assembly's title, version and description attributes, with one OK button.
 */
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;

namespace Single_Write_Frequency
{
    /// <summary>
    /// About box: the title, version and description of this program from its assembly. OK closes
    /// it.
    /// </summary>
    class AboutBox1 : Form
    {
        public AboutBox1()
        {
            Assembly assembly = Assembly.GetExecutingAssembly();
            // GetCustomAttribute gives null when the assembly lacks this attribute, and reading
            // Title then throws; the description below behaves the same way.
            string title = assembly.GetCustomAttribute<AssemblyTitleAttribute>().Title;

            Text = "About " + title;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(360, 140);

            Label labelInfo = new Label();
            labelInfo.Location = new Point(12, 12);
            labelInfo.Size = new Size(336, 80);
            labelInfo.Text = title + System.Environment.NewLine + "Version " + assembly.GetName().Version +
                System.Environment.NewLine + System.Environment.NewLine +
                assembly.GetCustomAttribute<AssemblyDescriptionAttribute>().Description;

            Button okButton = new Button();
            okButton.Text = "OK";
            // A non-None DialogResult closes a dialog shown with ShowDialog on click, with no
            // handler; AcceptButton also makes Enter press it.
            okButton.DialogResult = DialogResult.OK;
            okButton.Location = new Point(273, 105);
            AcceptButton = okButton;

            Controls.Add(labelInfo);
            Controls.Add(okButton);
        }
    }
}
