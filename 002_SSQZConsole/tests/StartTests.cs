using System;
using System.IO;
using System.Reflection;
using GalteZa;
using GalteZa.DLCoreEngineCs;
using SqlTableZipConsole.Classes;
using Xunit;

namespace SSQZConsole.Tests
{
    [Collection("Console")]
    public class StartTests
    {
        /// <summary>Runs the console's Main as its users do, with the given input, and returns what it printed.</summary>
        internal static string RunConsole(TextReader input, params string[] args)
        {
            TextWriter oldOut = Console.Out;
            TextReader oldIn = Console.In;
            var output = new StringWriter();
            try
            {
                Console.SetOut(output);
                Console.SetIn(input);
                CoreStatic.AutoStartParameters = default;
                Type program = typeof(ConsoleCore).Assembly.GetType("SSQZConsole.Program");
                program.GetMethod("Main", BindingFlags.Static | BindingFlags.NonPublic).Invoke(null, new object[] { args });
            }
            finally
            {
                Console.SetOut(oldOut);
                Console.SetIn(oldIn);
            }
            return output.ToString();
        }

        [Fact]
        public void Start_WithoutArguments_PrintsBannerAndMissingValues()
        {
            string output = RunConsole(new StringReader(""));
            Assert.Contains("Trial version has expired", output);
            Assert.Contains("Console v", output);
            Assert.Contains("Missing configuration values!", output);
            Assert.Contains("Key Failure: No licence key", File.ReadAllText(new DLLogger("SSQZConsole").logFilename));
        }

        [Fact]
        public void Start_WithUnknownAction_ReachesPerformInstructions()
        {
            string output = RunConsole(new StringReader(""), "action=nonsense");
            Assert.Contains("Reading Configuration Arguments", output);
            Assert.Contains("Missing configuration values!", output);
            Assert.Equal("nonsense", CoreStatic.AutoStartParameters.Action);
        }

        [Fact]
        public void Start_PauseOnExit_ReadsAKey()
        {
            var keys = new StringReader("k");
            RunConsole(keys, "pauseonexit=true");
            Assert.Equal(-1, keys.Peek());

            keys = new StringReader("k");
            RunConsole(keys, "action=nonsense");
            Assert.Equal('k', keys.Peek());
        }
    }

    public class ArgumentTests
    {
        [Fact]
        public void LoadArguments_MatchesNamesAndConvertsValues()
        {
            CoreStatic.LoadArguments(new[] { "ACTION=export", "batchprocess=true", "ImportBufferSize=500", "exportserverconnectionobject=QUJD==", "pauseonexit" });
            var p = CoreStatic.AutoStartParameters;
            Assert.Equal("export", p.Action);
            Assert.True(p.BatchProcess);
            Assert.Equal(500, p.ImportBufferSize);
            Assert.Equal("QUJD==", p.ExportServerConnectionObject);
            Assert.True(p.__PauseOnExit);
            Assert.Null(p.ImportFile);
        }

        [Fact]
        public void LoadArguments_SkipsUnknownNamesAndBadValues()
        {
            CoreStatic.LoadArguments(new[] { "colour=red", "importbuffersize=many", "batchprocess=perhaps", "query=select 1 where a='b=c'" });
            var p = CoreStatic.AutoStartParameters;
            Assert.Equal(0, p.ImportBufferSize);
            Assert.False(p.BatchProcess);
            Assert.Equal("select 1 where a='b=c'", p.Query);
        }
    }

    public class LicenceTests
    {
        private static DLKeyHandler Handler(string path) =>
            new DLKeyHandler { Product = DLProductInfo.ProductsEnum.SqlQueryZipper, keyPath = path };

        [Fact]
        public void LoadKey_WithoutKeyFile_IsNotValid()
        {
            string dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName;
            var h = Handler(dir);
            Assert.False(h.LoadKey().IsValid);
            Assert.Contains("No licence key", h.InvalidKeyReason);

            File.WriteAllText(h.KeyFile, "any text at all");
            Assert.False(h.LoadKey().IsValid);
            Assert.Contains("could not be verified", h.InvalidKeyReason);
            Directory.Delete(dir, true);
        }

        [Fact]
        public void LoadKey_WithMissingKeyPath_IsNotValid()
        {
            var h = Handler("/nonexistent/" + Guid.NewGuid().ToString("N"));
            Assert.False(h.LoadKey().IsValid);
            Assert.Contains("Key path not found", h.InvalidKeyReason);
        }

        [Fact]
        public void CheckTrialStatus_CountsDaysFromTheRecordedFirstRun()
        {
            var core = new Core { Registry = new DLRegistry { AppName = "TrialTest" + Guid.NewGuid().ToString("N"), autoCreatePath = true } };
            int reportedDays = -1;
            core.RegistrationDataReceived += (data, days, expired) => reportedDays = days;

            core.CheckTrialStatus();
            Assert.True(core.IsExpired);
            Assert.Equal(0, reportedDays);

            core.Registry.SetValue(Core.FirstRunValueName, DateTime.Today.AddDays(-10).ToString("yyyy-MM-dd"));
            core.CheckTrialStatus();
            Assert.False(core.IsExpired);
            Assert.Equal(DLProductInfo.TrialDays - 10, reportedDays);

            core.Registry.SetValue(Core.FirstRunValueName, DateTime.Today.AddDays(-DLProductInfo.TrialDays).ToString("yyyy-MM-dd"));
            core.CheckTrialStatus();
            Assert.True(core.IsExpired);
        }
    }
}
