/*
 * Declares the item type listed in IMoteur_Distribution_Rafraichissement_Direct.Emissions. Most
 * inputs and results are settable properties, and Run_Emission and Calcul_Temp_Cons return
 * nothing, so callers set the inputs, call these methods and then read the properties back.
 */
using RE2020.Extensions.PlugOut;
using System;


namespace RE2020.Extensions
{
    public interface IMoteur_Emission_Rafraichissement_Direct
    {
        NORBEMEX_Data_Emission_Rafraichissement_Direct Data { get; set; }
        int Index { get; }
        double Theta_sd { get; set; }
        double Theta_Cons_Fr { get; set; }
        int I_occ { get; set; }
        int IRelance { get; set; }
        int Aut_ch_eff { get; set; }
        double Theta_i_moy { get; set; }
        double Theta_rm_moy { get; set; }
        double W_int_fin { get; set; }
        double Theta_ext { get; set; }
        double W_ext { get; set; }
        double Phi_crois { get; set; }
        double Theta_Cons { get; set; }
        bool Is_On { get; set; }
        double Phi_utile { get; set; }
        double W_aux_dis { get; set; }
        double W_aux_vent { get; set; }
        double Qth_recup_vc { get; set; }

        /// <summary>
        /// Takes two bools and returns a bool. The aIRelance parameter is a bool, while the
        /// IRelance property on the same contract is an int.
        /// </summary>
        bool Est_Active(bool aIsClimatise, bool aIRelance);

        void Run_Emission();
        void Calcul_Temp_Cons();

    }
}
