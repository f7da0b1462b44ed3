/*
 * Runs the Windows Forms message loop with a new frmMain as the main window.
 */
using System;
using System.Windows.Forms;

namespace pcAppointmentReferralChecker
{
    static class Program
    {
        [STAThread]
        static void Main()
        {
            Application.Run(new frmMain());
        }
    }
}
