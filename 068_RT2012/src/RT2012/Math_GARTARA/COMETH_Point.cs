// Brought from 046_RE2020 (Math_GARTARA/COMETH_Point.cs): the only copy of COMETH_Point in the tree.
using System;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Math_GARTARA
{
    /// <summary>
    /// Labelled 2D point used by the curve, bracket and hysteresis code. X and Y are settable, so
    /// changing a shared instance affects every holder.
    /// </summary>
    public class COMETH_Point
    {
        // Attributes
        private double m_X;
        private double m_Y;
        /// <summary>
        /// The label starts as an empty string, not null.
        /// </summary>
        private string m_Label="";

        public COMETH_Point() { }

        public COMETH_Point(string aLabel, double aX, double aY)
        {
            this.m_Label = aLabel;
            this.m_X = aX;
            this.m_Y = aY;
        }

        /// <summary>
        /// Copies the label, X and Y. COMETH_Hysteresis uses this so that its vertices stay
        /// separate from the caller's points.
        /// </summary>
        public COMETH_Point(COMETH_Point alhs)
        {
            this.m_Label = alhs.Label;
            this.m_X = alhs.X;
            this.m_Y = alhs.Y;
        }

        #region Property Accessors
        public string Label { get => m_Label; set => m_Label = value; }

        public double X { get => m_X; set => m_X = value;}

        public double Y { get => m_Y; set => m_Y = value;    }
        #endregion



    }
}
