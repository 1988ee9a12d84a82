/*
 * Models a water loop that recovers heat from extract air. conso_pompe works out the water
 * temperature reaching the exchanger after loop losses and decides whether recovery runs. Run then
 * applies the exchanger and the return-loop loss. conso_pompe must be called first, because Run
 * reads T_4 and id_C4.
 */
using System;
using System.Linq;
using System.Xml.Serialization;
using static T5_ELTEDOR_MYRIADE.T5_ELTEDOR_MYRIADE;

namespace T5_ELTEDOR_MYRIADE
{
    class boucle_ventilation
    {
        #region Variables publiques
        [XmlIgnore]
        public double Q_eau { get { return mpoint_eau * 3.6; } set { mpoint_eau = value / 3.6; } }
        [XmlIgnore]
        public double P_pompe_C4;
        [XmlIgnore]
        public double Eff;
        [XmlIgnore]
        public double U_boucle_ventil;
        [XmlIgnore]
        public double L_CTA;
        #endregion

        #region Variables internes
        internal double T_4, T_2;
        internal bool id_C4;
        internal double T_extrait, Qm_extrait, mpoint_air;
        internal const double Cp_air = 1004;
        internal double W_pompeC4, T_5, Q_w, mpoint_eau, Cp_eau;
        #endregion

        #region Méthodes internes
        internal void Run(double T_17)
        {
            mpoint_air = Qm_extrait;
            T_2 = T_extrait;
            if (id_C4 == true){
                // Ratio of the smaller capacity flow to the water one, so that T_5 = T_4 + Eff ·
                // ratio · (T_2 − T_4).
                T_5 = Math.Min(mpoint_air * Cp_air, mpoint_eau * Cp_eau) / (mpoint_eau * Cp_eau);
                T_5 = Eff * T_5 * (T_2 - T_4) + T_4;
                // Each running call adds a sixth of the pump power.
                W_pompeC4 += P_pompe_C4 / 6;
                T_5 -= U_boucle_ventil * L_CTA * (T_5 - Theta_ext.Valeur) / (mpoint_eau * Cp_eau);
            }
            else{
                W_pompeC4 += 0;
            }
        }
        internal void conso_pompe(double T_17)
        {
            T_4 = T_17 - U_boucle_ventil * L_CTA * (T_17 - Theta_ext.Valeur) / (mpoint_eau * Cp_eau);
            T_2 = 0;
            // Recovery runs only when the extract air is at least as warm as the water arriving.
            if (T_4 <= T_extrait){
                id_C4 = true;
            }
            else{
                id_C4 = false;
            }
        }
        #endregion
    }
}
