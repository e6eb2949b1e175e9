using System.Reflection;
using Microsoft.VisualBasic.CompilerServices;
using DorteTia.VB6Library;

namespace ProScript_Shortcuts
{
    /// <summary>
    /// The library finds this module by name in its client assembly and reads the string table from
    /// "&lt;this namespace&gt;.Resources", that is Resources.resx.
    /// </summary>
    [StandardModule]
    internal sealed class VisualBasic6_Support
    {
        public static void EnsureVB6LibraryInitialization()
        {
            VB6SpecialMethods.ClientAssembly = Assembly.GetExecutingAssembly();
        }

        public static string LoadResString6(object id)
        {
            return VB6Global.Default.LoadResString6(id);
        }
    }
}
