/*
 * Checks that modRun.Main writes three shortcut files whose target and description come from the
 * HelpPath machine setting and the string table. The test points HelpPath at a new temporary
 * folder and XDG_DATA_HOME at another, runs Main, then reads each .lnk as text and looks for whole
 * TargetPath and Description lines. The finally block restores both settings, deleting HelpPath if
 * it was absent before, and removes the temporary tree.
 */
using System;
using System.IO;
using System.Resources;
using Microsoft.Win32;
using ProScript_Shortcuts;
using Xunit;

namespace Shortcuts.Tests
{
    public class ShortcutsTests
    {
        /// <summary>
        /// Main makes the three shortcuts under Programs\NorteVan\ProScript, titled from the string
        /// table and pointing into the help folder of the machine setting. Programs is moved into a
        /// temporary folder (XDG_DATA_HOME), and the machine setting is put back afterwards.
        /// </summary>
        [Fact]
        public void MainCreatesTheThreeShortcuts()
        {
            // The GUID in the name keeps repeated or parallel runs from seeing each other's files.
            string tmp = Path.Combine(Path.GetTempPath(), "Shortcuts.Tests." + Guid.NewGuid().ToString("N"));
            string help = Path.Combine(tmp, "help");
            string oldData = Environment.GetEnvironmentVariable("XDG_DATA_HOME");
            RegistryKey key = Registry.LocalMachine.CreateSubKey(@"Software\NorteVan\ProScript");
            // Null means the value did not exist, so the finally block deletes it instead of
            // restoring it.
            object oldHelp = key.GetValue("HelpPath");
            try
            {
                key.SetValue("HelpPath", help);
                Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(tmp, "data"));
                modRun.Main();

                var strings = new ResourceManager("ProScript_Shortcuts.Resources", typeof(modRun).Assembly);
                string folder = Path.Combine(tmp, "data", "applications", "NorteVan", "ProScript");
                string[,] expected = { { "str1209", "ProScript User Guide.pdf" }, { "str1210", "ProScript Help.chm" },
                    { "str1211", "ProScript ReadMe.rtf" } };
                for (int i = 0; i < 3; i++)
                {
                    string title = strings.GetString(expected[i, 0]);
                    Assert.False(string.IsNullOrEmpty(title));
                    string body = File.ReadAllText(Path.Combine(folder, title + ".lnk"));
                    // The newline on each side makes this match only a whole line, so a longer
                    // target with the same prefix fails.
                    Assert.Contains("\nTargetPath=" + help + "\\" + expected[i, 1] + "\n", body);
                    Assert.Contains("\nDescription=" + title + "\n", body);
                }
                // Requiring exactly three files rules out any extra file in the folder.
                Assert.Equal(3, Directory.GetFiles(folder).Length);
            }
            finally
            {
                Environment.SetEnvironmentVariable("XDG_DATA_HOME", oldData);
                if (oldHelp == null) key.DeleteValue("HelpPath", false); else key.SetValue("HelpPath", oldHelp);
                key.Close();
                if (Directory.Exists(tmp)) Directory.Delete(tmp, true);
            }
        }
    }
}
