/*
 * Works out how many trial days remain from the first-run date kept under the product's registry
 * name. It stores the result in DaysLeft and IsExpired, then raises RegistrationDataReceived with
 * both values and the licence data shared through CoreStatic.regData.
 */
using System;
using System.Globalization;
using GalteZa;
using GalteZa.DLCoreEngineCs;

namespace SqlTableZipConsole.Classes
{
    /// <summary>Reads the trial state that the main app records and reports it.</summary>
    public class Core
    {
        public delegate void RegistrationDataReceivedHandler(DLRegData regData, int daysLeft, bool isExpired);
        public event RegistrationDataReceivedHandler RegistrationDataReceived;

        /// <summary>Registry value holding the day the main app first ran, as yyyy-MM-dd.</summary>
        public const string FirstRunValueName = "FirstRun";

        public DLRegistry Registry { get; set; } = new DLRegistry { AppName = DLProductInfo.RegistryName(DLProductInfo.ProductsEnum.SqlQueryZipper) };

        public bool IsExpired { get; private set; } = true;
        public int DaysLeft { get; private set; }

        public void CheckTrialStatus()
        {
            DaysLeft = 0;
            // A missing, malformed or future date leaves DaysLeft at 0, so the trial counts as
            // expired. A first run 10 days ago gives 30 − 10 = 20, and one 40 days ago is clamped
            // to 0.
            if (DateTime.TryParseExact(Registry.GetValue(FirstRunValueName, "") as string, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, out DateTime firstRun)
                && firstRun <= DateTime.Today)
                DaysLeft = Math.Max(0, DLProductInfo.TrialDays - (int)(DateTime.Today - firstRun).TotalDays);
            IsExpired = DaysLeft == 0;
            RegistrationDataReceived?.Invoke(CoreStatic.regData, DaysLeft, IsExpired);
        }
    }
}
