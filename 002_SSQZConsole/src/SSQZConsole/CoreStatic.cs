/*
 * Keeps process-wide state for the console: the project wrapper WR, the licence data regData and
 * the parsed start arguments. LoadArguments matches each name=value argument to the
 * AutoStartParametersStruct field of the same name, ignoring case and leading underscores. It
 * converts the value by the field's type and then replaces AutoStartParameters as a whole.
 * Arguments it cannot apply are printed and, when WR is set, also logged as warnings.
 */
using System;
using System.Reflection;
using GalteZa;
using GalteZa.Common;
using GalteZa.DLCoreEngineCs;

namespace SqlTableZipConsole.Classes
{
    /// <summary>State shared by the console's parts: the wrapper, the licence data and the start arguments.</summary>
    public static class CoreStatic
    {
        /// <summary>One field per start argument; an argument name=value sets the field of that name, case and leading underscores aside.</summary>
        public struct AutoStartParametersStruct
        {
            public string Action;
            public string Query;
            public string ExportFile;
            public string ExportServerConnectionString;
            public string ExportServerConnectionObject;
            public int ExportBufferSize;
            public bool BatchProcess;
            public string BatchTableIncludeString;
            public string BatchTableExcludeString;
            public bool AutoCreatePrimaryKey;
            public string ImportFile;
            public string ImportTableName;
            public string ImportServerConnectionString;
            public string ImportServerConnectionObject;
            public int ImportBufferSize;
            public bool __PauseOnExit;
        }

        public static DLProjectWrapper WR;
        public static DLRegData regData = new DLRegData();
        public static AutoStartParametersStruct AutoStartParameters;

        public static void LoadArguments(string[] args)
        {
            // The struct is boxed once so that FieldInfo.SetValue writes into this single copy.
            // Set through reflection on a plain struct variable, each change would land on a
            // temporary box and be lost.
            object p = new AutoStartParametersStruct();
            foreach (string arg in args)
            {
                int eq = arg.IndexOf('=');
                // Leading dashes, slashes and underscores are dropped, so -query, /Query and query
                // all name the Query field.
                string name = (eq < 0 ? arg : arg.Substring(0, eq)).Trim().TrimStart('-', '/', '_');
                string value = eq < 0 ? "" : arg.Substring(eq + 1);
                FieldInfo field = Array.Find(typeof(AutoStartParametersStruct).GetFields(),
                    f => string.Equals(f.Name.TrimStart('_'), name, StringComparison.OrdinalIgnoreCase));
                try
                {
                    if (field == null)
                        throw new ArgumentException("Unknown argument " + name);
                    // A bool argument with no value or with 1 is true, and anything else goes to
                    // bool.Parse, which accepts only true or false. An int argument with no value
                    // fails int.Parse and is skipped.
                    if (field.FieldType == typeof(bool))
                        field.SetValue(p, value == "" || value == "1" || bool.Parse(value));
                    else if (field.FieldType == typeof(int))
                        field.SetValue(p, int.Parse(value));
                    else
                        field.SetValue(p, value);
                }
                catch (Exception e) when (e is ArgumentException || e is FormatException || e is OverflowException)
                {
                    // Only this argument is skipped; the others still apply, and a later argument
                    // for the same field overwrites an earlier one.
                    Console.WriteLine("Ignoring argument " + arg + ": " + e.Message);
                    WR?.WriteDebug("Ignoring argument " + arg + ": " + e.Message, "LoadArguments", DLLogger.LogSeverity_Enum.WARNING);
                }
            }
            AutoStartParameters = (AutoStartParametersStruct)p;
        }
    }
}
