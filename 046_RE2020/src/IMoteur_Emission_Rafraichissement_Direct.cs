using System;

namespace RE2020
{ 
    public interface IMoteur_Emission_Rafraichissement_Direct
    {
        NORBEMEX_Data_Emission_Rafraichissement_Direct Data { get; set; }
        int Index { get; }

        double Theta_sd { get; set; }

        double Theta_Cons_Fr { get; set; }

        int I_occ { get; set; }

        /// <summary>
        /// IRelance is an int, while Est_Active takes a bool named aIRelance, so callers must
        /// convert between the two.
        /// </summary>
        int IRelance { get; set; }

        int Aut_ch_eff { get; set; }

        double Theta_i_moy { get; set; }

        double Theta_rm_moy { get; set; }

        double W_int_fin { get; set; }

        double Theta_ext { get; set; }

        double W_ext { get; set; }

        double Phi_crois { get; set; }

        /// <summary>
        /// Theta_Cons and Theta_Cons_Fr are both settable. Calcul_Temp_Cons is the step that sets
        /// the cooling setpoint.
        /// </summary>
        double Theta_Cons { get; set; }
        
        bool Is_On{ get;  set; }

        double Phi_utile { get; set; }

        double W_aux_dis { get; set; }
        double W_aux_vent { get; set; }

        // Chaleur surfacique du réseau de distribution
        // Dans le cas du PAC eau eau, circuit non isolable
        double Qth_recup_vc { get; set; }
        bool Est_Active(bool aIsClimatise, bool aIRelance);
        void Run_Emission();

        // Calcule la température de consigne pour le froid selon la distribution
        void Calcul_Temp_Cons();
    }
}
