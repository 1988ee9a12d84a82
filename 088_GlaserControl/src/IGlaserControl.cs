/*
 * Declares the COM surface of the chart control. It covers nine CString texts, three CFont fonts,
 * margins, colour strings and a paint interval. It also holds untyped lists of materials and
 * points, with methods to add data, display the chart and export it.
 */
using System.Collections;
using System.Runtime.InteropServices;

namespace GlaserControl
{
    [ComVisible(true)]
    public enum StringName 
    {
        /// <summary>
        /// Has one member for each CString property of IGlaserControl, under the same name, and is
        /// the type SetCString takes to choose one.
        /// </summary>
        Title,
        Subtitle,
        CondensationText,
        TempLegendLabel,
        PPLegendLabel,
        SPLegendLabel,
        YAxisTempLabel,
        YAxisPressureLabel,
        XAxisLabel
    }

    [ComVisible(true)]
    public interface IGlaserControl
    {
        //Strings
        CString Title { get; set; }
        CString Subtitle { get; set; }
        CString CondensationText { get; set; }
        CString TempLegendLabel { get; set; }
        CString PPLegendLabel { get; set; }
        CString SPLegendLabel { get; set; }
        CString YAxisTempLabel { get; set; }
        CString YAxisPressureLabel { get; set; }
        CString XAxisLabel { get; set; }

        //Fonts
        CFont AxisFont { get; set; }
        CFont LegendFont { get; set; }
        CFont LayerLabelFont { get; set; }

        bool VerticalTextUp { get; set; }

        //Margins
        int LeftMargin { get; set; }
        int TopMargin { get; set; }
        int RightMargin { get; set; }
        int BottomMargin { get; set; }

        //Colours
        string BackgroundColour { get; set; }
        string TempCurveColour { get; set; }
        string SPCurveColour { get; set; }
        string PPCurveColour { get; set; }

        int PaintInterval { get; set; }

        //Data
        ArrayList GlaserMaterials { get; set; }
        ArrayList GlaserPoints { get; set; }

        //Methods
        void Display();
        /// <summary>
        /// Here name is a plain string, although CMaterial holds its label as a CString.
        /// </summary>
        void AddMaterial(double xStart, double xFinish, string name, string colour);
        void AddPoint(double sd, double saturatedVP, double partialVP, double temperature);
        void EportBmp(string file);
        void EportWmf(string file);

        void SetCString(StringName name, string text, string fontName, float fontSize, string colour);
    }
}
