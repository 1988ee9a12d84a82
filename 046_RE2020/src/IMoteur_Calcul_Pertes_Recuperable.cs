using System;
using System.Collections.Generic;

namespace RE2020
{
    /// <summary>
    /// Run matches the EventHandler signature, so it can be subscribed to an event. Each Receive_
    /// method takes a dictionary keyed by int, one per network or assembly source.
    /// </summary>
    public interface IMoteur_Calcul_Pertes_Recuperable
    {   
        
        //Pertes secondaires intra groupes en circuit chaud : l_vc_2nd * U_vc_2nd * (theta_i_base - text)
        // Pertes de bouclage
        double Phi_pertes_vc_2nd_e { get; set; }
        //Pertes secondaires intra groupes en circuit chaud
        double Phi_pertes_vc_2nd { get; set; }
        // Ventilation mécanique
        double Phi_Vent_loc_amb { get; set;}
        // Ballon tampon
        double Phi_th_BA_vc { get; set; }
        // auxilliaires extérieur à la vc des groupes
        double Phi_Aux_Vc_2nd { get; set; }

        /// <summary>
        /// Copy takes a group id. The loss properties are also settable, so values can be written
        /// directly.
        /// </summary>
        void Copy(int aId_Gr);
        // Exécution du calculde s pertes récupérables
        void Run(object sender, EventArgs e);
        // Echanges avec les attributs du circuit primaire en ECS
        void Receive_Pertes_vc_Prim_e(Dictionary<int, double> aQreq_Ch);
        //Echange avec les attributs du circuit primaire en chauffage
        void Receive_Pertes_vc_Prim(Dictionary<int, double> aPertes);
        // Echange avec les attributs du circuit primaire en froid
        void Receive_Pertes_vc_Circ_Prim(Dictionary<int, double> aPertes);
        // Echange avec les attributs gestion assemblage : uniquement le chauffage
        void Receive_Pertes_Gen_amb(Dictionary<int, double> aPertes);
        // Echange avec les attributs gestion assemblage : uniquement le chauffage
        void Receive_Pertes_PCAD_amb(Dictionary<int, double> aPertes);
    }
}
