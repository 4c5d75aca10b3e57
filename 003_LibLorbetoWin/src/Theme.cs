using System;
using System.Drawing;
using System.Windows.Forms;

namespace LibLorbetoWin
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
        public string Desc;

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
    }
}
