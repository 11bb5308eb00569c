using System;
using System.Windows.Forms;

namespace Single_Write_Frequency
{
    static class Program
    {
        /// <summary>
        /// Runs the main window until it is closed.
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.Run(new FormMain());
        }
    }
}
