namespace GalteZa.DLCoreEngineCs
{
    /// <summary>The products that share the licence and trial records.</summary>
    public static class DLProductInfo
    {
        public enum ProductsEnum
        {
            SqlQueryZipper
        }

        /// <summary>Days a trial lasts from the first run that the main app records.</summary>
        public const int TrialDays = 30;

        /// <summary>The registry application name under which a product's records are kept.</summary>
        public static string RegistryName(ProductsEnum product)
        {
            return product.ToString();
        }
    }
}
