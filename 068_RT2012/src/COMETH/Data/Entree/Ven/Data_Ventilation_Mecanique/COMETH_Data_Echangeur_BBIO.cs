/*
 * Extends the shared mechanical-ventilation input with a single Epsilon value and names itself
 * "echangeur_bbio".
 */
using RT2012.Extensions;


using COMETH.Moteur.Ven.Ventilation_Mecanique;

namespace COMETH.Data.Entree.Ven.Data_Ventilation_Mecanique
{
    public class COMETH_Data_Echangeur_BBIO
        : COMETH_Data_Ventilation_Mecanique, NORBEMEX_Echangeur_BBIO, NORBEMEX_Data_Ventilation_Mecanique
    {
        #region Members

        private double[] m_Cvent;
        #endregion
        #region Echangeur_Thermo

        public double Epsilon { get; set; }
        #endregion


        #region Hacks

        /// <summary>
        /// The base constructor runs first, so its name is overwritten here while its two six-slot
        /// arrays are kept.
        /// </summary>
        public COMETH_Data_Echangeur_BBIO()
        {
            m_Name = "echangeur_bbio";
        }

        #endregion
    }
}
