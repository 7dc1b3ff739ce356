/*
 * Console entry point: Main loads the registration key into the shared CoreStatic state, then
 * RunMain checks trial status, prints the version banner and hands the command-line arguments to
 * ConsoleCore, which performs the requested export or import. CommandLineArgs is set by Main
 * before anything else, because HandleCommandLineArgs reads it later instead of taking it as a
 * parameter. After RunMain returns, the process waits for input if the parsed parameters ask for a
 * pause on exit.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using GalteZa.Common;
using GalteZa.Classes;
using GalteZa.DLCoreEngineCs;
using static GalteZa.DLLogger;
using SqlTableZipConsole.Classes;

namespace SSQZConsole
{
    class Program
    {
        /// <summary>
        /// Assigned once in Main and read by HandleCommandLineArgs, so it must be set before
        /// RunMain is called.
        /// </summary>
        public static string[] CommandLineArgs;

        private static void HandleCommandLineArgs(DLProjectWrapper currentWr)
        {
            // With no arguments nothing is parsed or run; the warning is shown in dark yellow and
            // the previous console color is put back.
            if (CommandLineArgs.Length == 0)
            {
                ConsoleColor previousColor = Console.ForegroundColor;
                Console.ForegroundColor = ConsoleColor.DarkYellow;
                Console.WriteLine("Missing configuration values! Please refer to the documentation for further details");
                Console.ForegroundColor = previousColor;
                return;
            }
          
            // The wrapper and arguments go into CoreStatic before ConsoleCore is built, because
            // PerformInstructions reads its settings from CoreStatic.AutoStartParameters.
            CoreStatic.WR = currentWr;
            CoreStatic.LoadArguments(CommandLineArgs);
            ConsoleCore c = new ConsoleCore(currentWr);
            c.PerformInstructions();
        }

        private static void Core_RegistrationDataReceived(DLRegData regData, int daysLeft, bool isExpired)
        {
        }

        private static void RunMain()
        {
            var currentWR = new DLProjectWrapper();

            Core core = new Core();
            core.RegistrationDataReceived += Core_RegistrationDataReceived;
            core.CheckTrialStatus();
            // An expired trial only prints a notice here; execution continues to the banner and
            // the requested action.
            if (core.IsExpired)
            {
                Console.WriteLine("Trial version has expired, please run the main app for more information.");
            }

            int signature = 0x091;

            currentWR.InitLog("SSQZConsole", signature);

            try
            {
                string additionalInfo = "";
                // The engine version comes from an executable expected beside this one; when that
                // file is absent the banner leaves the engine part empty.
                string path = AppDomain.CurrentDomain.BaseDirectory + "SqlTableZip.exe";
                if (File.Exists(path))
                    additionalInfo = string.Format("running against SqlQueryZippper Engine v{0}", Assembly.LoadFile(path).GetName().Version);
                Console.WriteLine(string.Format("SqlQueryZippper Console v{0} {1}", Assembly.GetExecutingAssembly().GetName().Version, additionalInfo));
                Console.WriteLine("Reading Configuration Arguments");
                HandleCommandLineArgs(currentWR);
            }
            catch (Exception e)
            {
                // Exceptions from parsing or running the instructions are logged through the
                // wrapper and not rethrown, so control still returns to Main and reaches the pause
                // check.
                if (currentWR != null)
                {
                    currentWR.ReportError(e, "HandleCommandLineArgs", LogSeverity_Enum.ERROR);
                }
            }
        }

        static void Main(string[] args)
        {
            CommandLineArgs = args;

            var currentWR = new DLProjectWrapper();
            currentWR.InitLog("SSQZConsole", 128);
            currentWR.InitReg("SSQZConsole");

            currentWR.WriteDebug("k->in");

            DLKeyHandler rkeyHandling = new DLKeyHandler
            {
                PW = currentWR,
                __kfc_d = 31,
                Product = DLProductInfo.ProductsEnum.SqlQueryZipper,
                keyPath = AppDomain.CurrentDomain.BaseDirectory
            };
            // The registration data is stored in CoreStatic, where ConsoleCore checks IsValid to
            // decide whether an export is limited in rows.
            CoreStatic.regData = rkeyHandling.LoadKey();

            if (!CoreStatic.regData.IsValid)
            {
                currentWR.myLogger.WriteToLog("Key Failure: " + rkeyHandling.InvalidKeyReason, LogSeverity_Enum.WARNING);
                CoreStatic.regData.RegistrationComments = rkeyHandling.InvalidKeyReason;
                // Only a reason containing "denied", in any letter case, adds the hint to run the
                // UI app; other invalid reasons are just logged and stored in
                // RegistrationComments.
                if (rkeyHandling.InvalidKeyReason.ToLower().Contains("denied"))
                {
                    Console.WriteLine("Please run the UI app once to initialize settings");
                }
            }

            currentWR.WriteDebug("k->out");


            RunMain();
            // AutoStartParameters is filled by LoadArguments inside RunMain, so when arguments
            // were given this flag reflects them.
            if (CoreStatic.AutoStartParameters.__PauseOnExit)
                Console.Read();
        }
    }
}
