using System;
using System.IO;
using Microsoft.Win32;
using IWshRuntimeLibrary;

namespace ProScript_Shortcuts
{
    internal sealed partial class modRun
    {
        /// <summary>
        /// The help folder that the installer keeps in HKEY_LOCAL_MACHINE\Software\NorteVan\ProScript,
        /// value "HelpPath" (ProScript's HelpFilePath reads the same value); "" when it isn't set.
        /// Read through Microsoft.Win32.Registry, so the advapi32 declarations stay unused.
        /// </summary>
        public static string HelpFilePath()
        {
            using (RegistryKey key = Registry.LocalMachine.OpenSubKey(@"Software\" + cShortCompany + @"\" + cShortProd))
            {
                return key == null ? "" : Convert.ToString(key.GetValue("HelpPath", ""));
            }
        }

        /// <summary>
        /// Saves "<title>.lnk" in ShortCutPath under the Start menu's Programs folder, making the folder
        /// if it is missing. The shortcut opens TargetPath with Arguments in WorkPath; its icon is icon
        /// IconNum of the target and its description the title.
        /// </summary>
        public static void Create_ShortCut(string TargetPath, string ShortCutPath, string ShortCutName,
            string Arguments, string WorkPath, WshWindowStyle Window_Style, int IconNum)
        {
            WshShell shell = new WshShell();
            string folder = shell.SpecialFolders["Programs"] + ShortCutPath;
            Directory.CreateDirectory(folder);
            IWshShortcut link = shell.CreateShortcut(folder + @"\" + ShortCutName + ".lnk");
            link.TargetPath = TargetPath;
            link.Arguments = Arguments;
            link.WorkingDirectory = WorkPath;
            link.WindowStyle = (int)Window_Style;
            link.IconLocation = TargetPath + "," + IconNum;
            link.Description = ShortCutName;
            link.Save();
        }
    }
}
