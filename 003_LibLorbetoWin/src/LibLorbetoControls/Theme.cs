using System;
using System.Drawing;
using System.Windows.Forms;

namespace LibLorbetoControls
{
    // Simple class to store the themes in
    public class ThemeItem
    {
        /// <summary>
        /// ID comes from the caller's NextID and is not checked for uniqueness.
        /// </summary>
        public int ID;
        private string _Name;
        public string Name
        {
            get { return _Name; }
            set { this._Name = value; }
        }

        public string NamePlusDesc
        {
            // Desc is read when called, so a later Desc change shows here too.
            get { return Name + " - " + Desc; }
        }
        public bool IsFG;
        public Color Color;
        public Color DefaultColor;
        public string Desc { get; set; }

        /// <summary>
        /// Desc, by which a sorted list (Mono's sorts by ToString) orders the items.
        /// </summary>
        public override string ToString() { return Desc; }

        public ThemeItem(
            int NextID,
            string MyName,
            string MyDesc,
            Color MyColor,
              bool IsForeground)
        {
            ID = NextID;
            Name = MyName;
            Color = MyColor;
            IsFG = IsForeground;
            // DefaultColor starts as the constructor colour, so it keeps the original value after
            // Color is changed later.
            DefaultColor = MyColor;
            Desc = MyDesc;
        }

    }


    public interface ITheme
    {
        string ThemeName { get; set; }
        Color DefaultColour(String Name);
        void Reset(Form F);
        void SetTheme(Form F);

        string DataAsXML();

        Boolean CreateFromXML(string XML);

        void SetToDefault();

        /// <summary>
        /// The theme's items, keyed by their Name.
        /// </summary>
        LibLorbeto.clsCollection<ThemeItem> colColours { get; }

        /// <summary>
        /// The file name of the theme without folder and extension: "Dark" for Dark.SJTheme.
        /// </summary>
        string ThemeFileRoot { get; }

        /// <summary>
        /// The custom colours of the colour dialog, as the dialog keeps them.
        /// </summary>
        int[] CustomColours { get; set; }

        Color Colour(ColourNamesBase.ColourNames Name);

        void SaveTheme(string Filename);

        void LoadTheme(string Filename);
    }

    /// <summary>
    /// The names of the colours every theme has; a theme item's Name is one of these.
    /// </summary>
    public class ColourNamesBase
    {
        public enum ColourNames
        {
            ControlBG,
            TextFG
        }
    }
}
