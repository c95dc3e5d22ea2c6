/*
 * Kills each running process that matches the given executable name and whose main module path
 * contains "program files", printing one line per kill or failure. Main strips any directory and
 * extension from the single argument to get the process name, then checks each match in turn.
 */
using System;

namespace ProgramFilesDllUnlocker
{
    class Program
    {
        #region constants

        const string helpText = "commandline: ProgramFilesDllUnlocker \"exeName\"";
        const int success = 0;
        const int failure = 1;

        #endregion

        static int Main(string[] args)
        {
            // Deal with arguments
            if (args != null && args.Length == 1 && !String.IsNullOrEmpty(args[0]) && args[0].Trim().Length != 0)
            {
                // For example "C:\x\App.exe" and "App" both give "App", the form
                // GetProcessesByName expects.
                string processName = System.IO.Path.GetFileNameWithoutExtension(args[0]);
                // find processes with the name
                System.Diagnostics.Process[] processes = System.Diagnostics.Process.GetProcessesByName(processName);
                foreach (System.Diagnostics.Process process in processes)
                {
                    // An exception for one process is reported and the loop goes on to the rest.
                    try
                    {
                        // ToLower makes the path match case-insensitive.
                        if (process.MainModule.FileName.ToLower().Contains("program files"))
                        {
                            // yes it's running from ProgramFiles, right 
                            // kill it.
                            process.Kill();
                            DisplayMessage(String.Format("Killed process '{0}' ({1}).", process.ProcessName, process.MainModule.FileName));
                        }
                    }
                    catch (Exception exc)
                    {
                        DisplayMessage(String.Format("While trying to kill process '{0}' the following exception occured: {1}'", process.ProcessName, exc.ToString()));
                    }
                }
                DisplayMessage("Done");
            }
            else
            {
                DisplayMessage(helpText);
                // Exit code 1 is returned only for a missing, extra or blank argument; failed
                // kills still end in success.
                return failure;
            }

            return success;
        }

        private static void DisplayMessage(string message)
        {
            Console.WriteLine(message);
        }
    }
}
