/*
 * Starts the program through the Visual Basic application framework: Main runs the shared
 * MyApplication, which calls OnCreateMainForm to get the RBF2021 form it shows as its main window.
 */
using System;
using Microsoft.VisualBasic.ApplicationServices;
using Microsoft.VisualBasic.Devices;

namespace RBF2021.My
{
    internal static class MyProject
    {
        internal static Computer Computer { get; } = new Computer();

        internal static MyApplication Application { get; } = new MyApplication();
    }

    internal class MyApplication : WindowsFormsApplicationBase
    {
        [STAThread]
        internal static void Main(string[] args)
        {
            MyProject.Application.Run(args);
        }

        protected override void OnCreateMainForm()
        {
            MainForm = new global::RBF2021.RBF2021();
        }
    }
}
