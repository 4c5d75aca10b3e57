using System;
using System.IO;
using System.Windows.Forms;

namespace LibLorbetoControls
{
    /// <summary>
    /// Helpers for the theme files (*.SJTheme) of a theme folder.
    /// </summary>
    public static class modThemeSubs
    {
        /// <summary>
        /// Lists the file roots ("Dark" for Dark.SJTheme) of the theme files in Folder, sorted;
        /// a missing folder leaves the list empty.
        /// </summary>
        public static void FillThemeCombo(ComboBox cmb, string Folder)
        {
            cmb.Items.Clear();
            if (!Directory.Exists(Folder)) return;
            string[] Files = Directory.GetFiles(Folder, "*.SJTheme");
            Array.Sort(Files, StringComparer.OrdinalIgnoreCase);
            foreach (string F in Files)
                cmb.Items.Add(Path.GetFileNameWithoutExtension(F));
        }

        /// <summary>
        /// The full name of the theme file of that root in Folder.
        /// </summary>
        public static string GenerateThemeFile(string Folder, string FileRoot)
        {
            return Path.Combine(Folder, FileRoot + ".SJTheme");
        }
    }
}
