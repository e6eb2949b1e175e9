/*
 * Creates three Windows shortcuts, to a compiled help file, a PDF user guide and an RTF readme,
 * all found under the folder that HelpFilePath returns. Each shortcut goes in the same
 * company-then-product folder and takes its display name from a string resource. The static
 * constructor sets up the VB6 support library first, so the resource lookups in LoadString can
 * succeed.
 */
using System;
using System.Runtime.InteropServices;
using Microsoft.VisualBasic.CompilerServices;
using DorteTia.VB6Library;

namespace ProScript_Shortcuts
{
    [StandardModule]
    internal sealed partial class modRun
    {
        /// <summary>
        /// Access-rights masks meant for the samDesired argument of RegOpenKeyEx.
        /// </summary>
        public const int KEY_READ = 131097;
        public const int KEY_WRITE = 131078;
        /// <summary>
        /// Predefined root-key handles, held as signed ints, that RegOpenKeyEx accepts as hKey.
        /// </summary>
        public const int HKEY_CLASSES_ROOT = -2147483648;
        public const int HKEY_CURRENT_CONFIG = -2147483643;
        public const int HKEY_CURRENT_USER = -2147483647;
        public const int HKEY_DYN_DATA = -2147483642;
        public const int HKEY_LOCAL_MACHINE = -2147483646;
        public const int HKEY_PERFORMANCE_DATA = -2147483644;
        public const int HKEY_USERS = -2147483645;
        /// <summary>
        /// Value-type codes that RegQueryValueEx writes back through lpType.
        /// </summary>
        public const short REG_BINARY = 3;
        public const short REG_DWORD = 4;
        public const short REG_DWORD_BIG_ENDIAN = 5;
        public const short REG_DWORD_LITTLE_ENDIAN = 4;
        public const short REG_EXPAND_SZ = 2;
        public const short REG_LINK = 6;
        public const short REG_MULTI_SZ = 7;
        public const short REG_NONE = 0;
        public const short REG_RESOURCE_LIST = 8;
        public const short REG_SZ = 1;
        public const string cShortProd = "ProScript";
        public const string cShortCompany = "NorteVan";
        public const short cLangOffset = 1000;

        [DllImport("advapi32.dll", ExactSpelling = true, CharSet = CharSet.Ansi, SetLastError = true)]
        public static extern int RegCloseKey(int hKey);

        /// <summary>
        /// VBByRefStr passes the string by reference, so native code can write into it; lpData must
        /// already be sized, with lpcbData holding that size.
        /// </summary>
        [DllImport("advapi32.dll", EntryPoint = "RegOpenKeyExA", ExactSpelling = true, CharSet = CharSet.Ansi, SetLastError = true)]
        public static extern int RegOpenKeyEx(int hKey, [MarshalAs(UnmanagedType.VBByRefStr)] ref string lpSubKey, int ulOptions, int samDesired, ref int phkResult);

        [DllImport("advapi32.dll", EntryPoint = "RegQueryValueExA", ExactSpelling = true, CharSet = CharSet.Ansi, SetLastError = true)]
        public static extern int RegQueryValueEx(int hKey, [MarshalAs(UnmanagedType.VBByRefStr)] ref string lpValueName, int lpReserved, ref int lpType, [MarshalAs(UnmanagedType.VBByRefStr)] ref string lpData, ref int lpcbData);

        /// <summary>
        /// A static constructor runs before Main or LoadString runs, so LoadResString6 always finds
        /// the library ready.
        /// </summary>
        static modRun()
        {
            VisualBasic6_Support.EnsureVB6LibraryInitialization();
        }

        [STAThread]
        public static void Main()
        {
            // The shortcuts are made in order: help, guide, readme. Their names come from
            // resources 1210, 1209 and 1211. An exception stops Main, so later shortcuts are not
            // created.
            string cmdLine = HelpFilePath() + @"\ProScript Help.chm";
            // This relative folder, company then product, is where each shortcut is placed.
            string startIn = @"\" + cShortCompany + @"\" + cShortProd;
            Create_ShortCut(cmdLine, startIn, LoadString(210), "", "",
                IWshRuntimeLibrary.WshWindowStyle.WshNormalFocus, 0);
            cmdLine = HelpFilePath() + @"\ProScript User Guide.pdf";
            Create_ShortCut(cmdLine, startIn, LoadString(209), "", "",
                IWshRuntimeLibrary.WshWindowStyle.WshNormalFocus, 0);
            cmdLine = HelpFilePath() + @"\ProScript ReadMe.rtf";
            Create_ShortCut(cmdLine, startIn, LoadString(211), "", "",
                IWshRuntimeLibrary.WshWindowStyle.WshNormalFocus, 0);
        }

        public static string LoadString(short i)
        {
            // The resource id is the caller's number plus cLangOffset, so 210 reads resource
            // 1210; checked makes an id past short.MaxValue throw instead of wrapping.
            return VisualBasic6_Support.LoadResString6(checked((short)(i + cLangOffset)));
        }
    }
}
