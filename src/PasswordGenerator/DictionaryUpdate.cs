/*
 * Keeps the temp-folder word lists in line with the published ones, downloading a list only when
 * its published version string differs from the one saved in settings. Each method reads the
 * stored version, fetches and cleans the remote one, compares the two, and on a mismatch downloads
 * the file before saving the new version. A null stored version makes the Trim call throw inside
 * the try, so the method returns false.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Text.RegularExpressions;
using PasswordGenerator.Properties;
using System.IO;
namespace PasswordGenerator
{
    class DictionaryUpdate
    {
        /// <summary>
        /// Returns true both when a new file was fetched and when none was needed, so callers can
        /// tell failure from success but not whether anything changed.
        /// </summary>
        public static bool updateDictionary()
        {
            string tempdir = Path.GetTempPath();
            string dictionaryVersion;
            // Read before the try; this is the value written by downloadDictionary or by an
            // earlier update.
            string currentDictionaryVersion = Settings.Default.localDictionaryVer;

            try
            {
                WebClient client = new WebClient();

                ServicePointManager.Expect100Continue = true;
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12;

                dictionaryVersion = client.DownloadString("https://wordlists.example/dictionary/main/version.txt");
                // Cleaned the same way as in downloadDictionary, so the saved and fetched strings
                // stay comparable.
                dictionaryVersion = Regex.Replace(dictionaryVersion, @"^\r?\n?$", string.Empty, RegexOptions.Multiline).Trim(); //Remove Extra whitespace and newlines

                // Only a published version equal to the stored one counts as current.
                if (dictionaryVersion != currentDictionaryVersion.Trim())
                {
                    ServicePointManager.Expect100Continue = true;
                    ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12;
                    // Any difference triggers a download, even a lower number: stored "1.4" and
                    // published "1.3" still replace the file. A stored "1.4 " matches a published
                    // "1.4" because of the Trim.
                    client.DownloadFile(new Uri("https://wordlists.example/dictionary/main/dictionary.txt"), tempdir + "dictionary.txt");
                    client.Dispose();
                    // The fetched version is saved only once its file is in place.
                    Settings.Default.localDictionaryVer = dictionaryVersion;
                    Settings.Default.Save();

                    return true;
                }
                else
                {
                    return true; //Dictionary already latest version
                }


            }
            catch
            {
                // Reached when the version request, the download or the save fails; if the failure
                // came before the assignment, the stored version is unchanged.
                return false; //An Error Occured
            }

        }

        /// <summary>
        /// Mirrors updateDictionary for the child list's version URL, file and setting, with the
        /// same meaning for the return value.
        /// </summary>
        public static bool updateChildDictionary()
        {
            string tempdir = Path.GetTempPath();
            string dictionaryVersion;
            string currentDictionaryVersion = Settings.Default.localChildDictionaryVer;

            try
            {
                WebClient client = new WebClient();

                ServicePointManager.Expect100Continue = true;
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12;

                dictionaryVersion = client.DownloadString("https://wordlists.example/dictionary/main/childversion.txt");
                dictionaryVersion = Regex.Replace(dictionaryVersion, @"^\r?\n?$", string.Empty, RegexOptions.Multiline).Trim(); //Remove Extra whitespace and newlines

                // The same equality test as in updateDictionary, applied to the child list's
                // version.
                if (dictionaryVersion != currentDictionaryVersion.Trim())
                {
                    ServicePointManager.Expect100Continue = true;
                    ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12;
                    client.DownloadFile(new Uri("https://wordlists.example/dictionary/main/childdictionary.txt"), tempdir + "childdictionary.txt");
                    client.Dispose();
                    // Written only after the download succeeds, so a failed download keeps the old
                    // version and the next call tries again.
                    Settings.Default.localChildDictionaryVer = dictionaryVersion;
                    Settings.Default.Save();

                    return true;
                }
                else
                {
                    return true; //Dictionary already latest version
                }


            }
            catch
            {
                return false; //An Error Occured
            }

        }
    }
}
