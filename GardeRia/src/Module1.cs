/*
 * Checks solver licensing and reports the outcome twice: as text in licerr.txt under the GUI path,
 * and as the process exit code, whose values match LicenseStatus. Main checks first whether the
 * solver is unlicensed, then whether every license is in use. Any exception writes its message and
 * stack trace instead and exits with the failure code. Separate helpers launch TESolver.exe with
 * the shared SolverArguments and kill a process by its ID.
 */
using System;
using System.IO;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using ELBEVEL;

namespace GardeRia
{
    internal static class Module1
    {
        public static int SolverProcessID = 0;
        /// <summary>
        /// Passed unchanged as the command line for TESolver.exe, so it must be set before
        /// CallSolver runs.
        /// </summary>
        public static string SolverArguments = "";

        /// <summary>
        /// Main entrance of the logic.
        /// </summary>
        [STAThread()]
        public static int Main()
        {
            string text = GlbUtility.PthGUI + "licerr.txt";
            int result;
            try
            {
                GlbLicense.Get_Solver_Permission();
                if (GlbUtility.Util.isNotLicensed())
                {
                    File.WriteAllText(text, "Solver is not licensed");
                    result = 2;
                }
                else
                {
                    if (GlbLicense.All_Solver_Licenses_Used())
                    {
                        File.WriteAllText(text, "All Solver Licenses used. Wait...");
                        result = 1;
                    }
                    else
                    {
                        File.WriteAllText(text, "Successfully found solver license <" + Conversions.ToString(DateAndTime.Now) + ">");
                        // 187 equals LicenseStatus.Success; callers read 1 as waiting and 2 as
                        // failure.
                        result = 187;
                    }
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                try
                {
                    // The nested try keeps a failed log write from escaping Main, so the exit code
                    // is still 2.
                    File.WriteAllText(text, ex.Message + "\r\n\r\n" + ex.StackTrace);
                }
                catch (Exception ex2)
                {
                    ProjectData.SetProjectError(ex2);
                    ProjectData.ClearProjectError();
                }

                result = 2;
                ProjectData.ClearProjectError();
            }
            return result;
        }

        /// <summary>
        /// Solver start-up logic.
        /// </summary>
        public static void CallSolver()
        {
            System.Diagnostics.Process.Start(GlbUtility.PthGUI + "TESolver.exe", SolverArguments);
        }

        public static void KillSolverProcess(int pid)
        {
            // GetProcessById throws ArgumentException when no process has this ID, and nothing
            // here catches it.
            System.Diagnostics.Process Process = System.Diagnostics.Process.GetProcessById(pid);
            Process.Kill();
        }

        public enum LicenseStatus
        {
            Waiting = 1,
            Failure = 2,
            Success = 187
        }
    }
}
