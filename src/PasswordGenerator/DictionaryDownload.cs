/*
 * Fetches a published version string and then the matching word list into the user's temp folder,
 * for the main list and the child list, and records that version in application settings. Each
 * method runs the same steps: set TLS options, read the version, download the file, save the
 * version, and return true, or false on any exception.
 */
using System;
using System.Text.RegularExpressions;
using System.Net;
using PasswordGenerator.Properties;
using System.IO;

namespace PasswordGenerator
{
    class DictionaryDownload
    {
        /// <summary>
        /// Downloads every time and overwrites any existing temp copy, unlike the update methods,
        /// which download only when the version differs.
        /// </summary>
        public static bool downloadDictionary()
        {
            // GetTempPath ends in a directory separator, so the plain concatenation below forms a
            // full file path.
            string tempdir = Path.GetTempPath();

            try
            {
                string dictionaryVersion;
                WebClient client = new WebClient();

                // These ServicePointManager settings are process-wide and apply to every later
                // request, not only this client.
                ServicePointManager.Expect100Continue = true;
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12;

                dictionaryVersion = client.DownloadString("https://wordlists.example/dictionary/main/version.txt");

                // Leaves only the version text, so a reply of "1.4\r\n" is kept as "1.4" and later
                // compares cleanly.
                dictionaryVersion = Regex.Replace(dictionaryVersion, @"^\r?\n?$", string.Empty, RegexOptions.Multiline).Trim(); //Remove Extra whitespace and newlines

                client.DownloadFile(new Uri("https://wordlists.example/dictionary/main/dictionary.txt"), tempdir +  "dictionary.txt");

                // The version is recorded only once its file is in place.
                Settings.Default.localDictionaryVer = dictionaryVersion;
                Settings.Default.Save();

                client.Dispose();

                return true;
            }

            catch
            {

                // If reading the version or downloading the file fails, execution comes here
                // before the version setting is touched.
                return false;
            }
        }

        /// <summary>
        /// Same steps as downloadDictionary, using the child list's version URL, file name and
        /// setting.
        /// </summary>
        public static bool downloadChildDictionary()
        {
            string tempdir = Path.GetTempPath();

            try
            {
                string dictionaryVersion;
                WebClient client = new WebClient();

                ServicePointManager.Expect100Continue = true;
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12;

                dictionaryVersion = client.DownloadString("https://wordlists.example/dictionary/main/childversion.txt");

                dictionaryVersion = Regex.Replace(dictionaryVersion, @"^\r?\n?$", string.Empty, RegexOptions.Multiline).Trim(); //Remove Extra whitespace and newlines

                client.DownloadFile(new Uri("https://wordlists.example/dictionary/main/childdictionary.txt"), tempdir + "childdictionary.txt");

                Settings.Default.localChildDictionaryVer = dictionaryVersion;
                Settings.Default.Save();

                client.Dispose();

                return true;
            }

            catch
            {

                return false;
            }
        }
    }
}
