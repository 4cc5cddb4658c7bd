/*
 * Starts the demo by running MainForm as the main window.
 */
using System;
using System.Windows.Forms;

namespace IdDemo
{
    static class Program
    {
        [STAThread]
        static void Main()
        {
            Application.Run(new MainForm());
        }
    }
}
