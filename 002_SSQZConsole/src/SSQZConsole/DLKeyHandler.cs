/*
 * Looks in keyPath for a file named after the product with a .key extension and records in
 * InvalidKeyReason why no licence applies. The reasons are a missing folder, a missing file, an
 * unreadable file, or a file that is read but not verified. LoadKey returns a new DLRegData that
 * it never changes, and writes the reason to PW's debug log when PW is set.
 */
using System;
using System.IO;
using GalteZa.Common;

namespace GalteZa.DLCoreEngineCs
{
    /// <summary>Looks for the product's licence key under keyPath and checks it.</summary>
    public class DLKeyHandler
    {
        public DLProjectWrapper PW;
        public int __kfc_d;
        public DLProductInfo.ProductsEnum Product;
        public string keyPath;

        public string InvalidKeyReason { get; private set; } = "";

        /// <summary>
        /// A null keyPath becomes an empty folder part, leaving a bare file name; LoadKey then
        /// reports the key path as not found.
        /// </summary>
        public string KeyFile => Path.Combine(keyPath ?? "", DLProductInfo.RegistryName(Product) + ".key");

        public DLRegData LoadKey()
        {
            var data = new DLRegData();
            try
            {
                if (!Directory.Exists(keyPath))
                    InvalidKeyReason = "Key path not found: " + keyPath;
                else if (!File.Exists(KeyFile))
                    InvalidKeyReason = "No licence key found in " + keyPath;
                else
                {
                    File.ReadAllBytes(KeyFile);
                    // No signing key ships with this program, so no key file can be verified.
                    InvalidKeyReason = "Licence key could not be verified";
                }
            }
            catch (UnauthorizedAccessException ex)
            {
                InvalidKeyReason = "Access denied: " + ex.Message;
            }
            catch (Exception ex)
            {
                InvalidKeyReason = "Licence key unreadable: " + ex.Message;
            }
            PW?.WriteDebug("Licence key: " + InvalidKeyReason, "DLKeyHandler");
            return data;
        }
    }
}
