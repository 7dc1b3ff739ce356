namespace GalteZa.DLCoreEngineCs
{
    /// <summary>What a licence key says about its holder; IsValid is set only by a key that verifies.</summary>
    public class DLRegData
    {
        public bool IsValid { get; set; }
        public string RegisteredTo { get; set; } = "";
        public string RegistrationComments { get; set; } = "";
    }
}
