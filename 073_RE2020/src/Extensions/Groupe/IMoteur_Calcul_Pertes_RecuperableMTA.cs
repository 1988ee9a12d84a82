using System.Collections.Generic;

namespace RE2020.Extensions.Groupe
{
    /// <summary>
    /// Interface commune des moteurs de calcul des pertes MTA récuperables
    /// </summary>
    public interface IMoteur_Calcul_Pertes_RecuperableMTA
    {
        /// <summary>
        ///Pertes de chaleur des réseaux primaire, secondaire d'ECS MTA dans le volume chauffé directement du logement, en W
        /// </summary>
        double Phi_pertes_vc_2nd_e
        {
            // Losses inside the heated volume in W; they count toward the heat recovered by the
            // group.
            get;
            set;
        }

        /// <summary>
        ///Pertes de chaleur des réseaux primaire, secondaire de chauffage MTA dans le volume chauffé directement du logement, en W
        /// </summary>
        double Phi_pertes_vc_2nd
        {
            get;
            set;
        }

        /// <summary>
        ///Déperdition thermiques MTA de la ventilation locale. Calculée dans le groupe
        /// </summary>
        double Phi_Vent_loc_amb
        {
            get;
            set;
        }

        /// <summary>
        ///Déperditions des groupes en volume chauffé. Cacluée dans Gr
        /// </summary>
        double Phi_th_BA_vc
        {
            get;
            set;
        }

        /// <summary>
        /// Portion des apports internes et auxiliaires reçus dans le volume chauffé du groupe, en W
        /// </summary>
        double Phi_Aux_Vc_2nd
        {
            get;
            set;
        }

        /// <summary>
        /// Copies results for the group id given.
        /// </summary>
        void Copy(int aId_Gr);
        /// <summary>
        /// Execution
        /// </summary>
        void Run(object sender, System.EventArgs e);

        /// <summary>
        /// Recpetion des données "Pertes section vc" du réseau primaire ECS MTA du logement
        /// </summary>
        /// <param name="aQreq_Ch"></param>
        void Receive_Pertes_vc_Prim_e(Dictionary<int, double> aQreq_Ch);

        /// <summary>
        /// Recpetion des données "Pertes section vc" du réseau primaire de chauffage MTA primaire
        /// </summary>
        /// <param name="aPertes"></param>
        void Receive_Pertes_vc_Prim(Dictionary<int, double> aPertes);

        /// <summary>
        /// Reception des déperditions du circuit primaire de recyclage ECS MTA 
        /// </summary>
        /// <param name="aPertes"></param>
        void Receive_Pertes_vc_Circ_Prim(Dictionary<int, double> aPertes);

        /// <summary>
        /// Réception des déperditions des groupes en volume chauffé.
        /// </summary>
        /// <param name="aPertes"></param>
        void Receive_Pertes_Gen_amb(Dictionary<int, double> aPertes);

        /// <summary>
        /// Réception des déperditions de ventilation
        /// </summary>
        /// <param name="aPertes"></param>
        void Receive_Pertes_PCAD_amb(Dictionary<int, double> aPertes);

    }
}
