using System.IO;
using System.Runtime.InteropServices;

namespace SyvoVel
{
    /// <summary>Shared helpers for the language path and COM handling.</summary>
    internal class ToolBase
    {
        /// <summary>
        /// A start folder named "tools" in any case moves up one level. For example, C:\P\Tools gives
        /// C:\P\Languages.
        /// </summary>
        internal static string GetLanguageSource(string Startpath)
        {
            DirectoryInfo CurrentFolder = new DirectoryInfo(Startpath);
            string HomeFolder = CurrentFolder.Name.ToLower() == "tools" ? CurrentFolder.Parent.FullName : CurrentFolder.FullName;
            return Path.Combine(HomeFolder, "Languages");
        }

        /// <summary>Releases a COM object; null and other objects are ignored.</summary>
        internal static void ReleaseCOM(object ThisObject)
        {
            if (ThisObject != null && Marshal.IsComObject(ThisObject))
            {
                Marshal.ReleaseComObject(ThisObject);
            }
        }
    }
}
