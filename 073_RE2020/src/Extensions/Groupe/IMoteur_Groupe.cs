using RE2020.Extensions.Ventilateur_Local;

namespace RE2020.Extensions.Groupe
{
    /// <summary>
    /// Recoverable losses of a group. The Receive_* methods take dictionaries keyed by int, and Run
    /// has the event-handler signature so that it can be attached to an event.
    /// </summary>
    public interface IMoteur_Calcul_Pertes_Recuperable
    {
        /// <summary>
        /// RSEE_VC_GEN_E_tS_t
        /// Pertes du circulateur du groupe de niveau 2 primaire émission
        /// </summary>
        double Phi_pertes_vc_2nd_e { get; set; }

        /// <summary>
        /// RSEE_VC_GEN_tS_t
        /// Pertes du circulateur du groupe de niveau 2 primaire
        /// </summary>
        double Phi_pertes_vc_2nd { get; set; }

        /// <summary>
        /// RSEE_AUX_VENT_LOC_Ax_t
        /// Pertes des ventilateurs locaux
        /// </summary>
        double Phi_Vent_loc_amb { get; set; }

        /// <summary>
        /// RSEE_VC_GEN_tS_t * (1 - SYEP_r_tS_t) Pertes des circulateurs ventilo-convecteur non récupérées dans leur bati
        /// </summary>
        double Phi_th_BA_vc { get; set; }

        /// <summary>
        /// Auxiliary value of the level-2 circulators, shown without a description.
        /// </summary>
        double Phi_Aux_Vc_2nd { get; set; }

        /// <summary>
        /// Copies the state for the group identifier that is passed in.
        /// </summary>
        void Copy(int aId_Gr);
        /// <summary>
        /// Event-handler signature. The sender and the event arguments come from the raising event.
        /// </summary>
        void Run(object sender, System.EventArgs e);
        /// <summary>
        /// Receives values keyed by int. The parameter name differs from the ones on the following
        /// methods.
        /// </summary>
        void Receive_Pertes_vc_Prim_e(System.Collections.Generic.Dictionary<int, double> aQreq_Ch);
        /// <summary>
        /// Receives primary circulator losses keyed by int.
        /// </summary>
        void Receive_Pertes_vc_Prim(System.Collections.Generic.Dictionary<int, double> aPertes);
        /// <summary>
        /// Receives primary circulation losses keyed by int.
        /// </summary>
        void Receive_Pertes_vc_Circ_Prim(System.Collections.Generic.Dictionary<int, double> aPertes);
        /// <summary>
        /// Receives generator losses to the ambient space keyed by int.
        /// </summary>
        void Receive_Pertes_Gen_amb(System.Collections.Generic.Dictionary<int, double> aPertes);
        /// <summary>
        /// Receives PCAD losses to the ambient space keyed by int.
        /// </summary>
        void Receive_Pertes_PCAD_amb(System.Collections.Generic.Dictionary<int, double> aPertes);
    }

    /// <summary>
    /// Group seen by the engine. It gives its index, air temperature, recoverable losses and local
    /// fans.
    /// </summary>
    public interface IMoteur_Groupe
    {
        /// <summary>
        /// Identifier of the group.
        /// </summary>
        int Index { get; }

        /// <summary>
        /// Air temperature of the group. It is read-only.
        /// </summary>
        double Temp_air { get; }

        /// <summary>
        /// Retourne le récupérable définit dans le Data_Groupe
        /// </summary>
        IMoteur_Calcul_Pertes_Recuperable Pertes_Recuperable { get; }

        /// <summary>
        /// Collections de ventilateurs locaux du groupe
        /// </summary>
        IMoteur_Ventilateur_Local_Collection Ventilateur_local_Collection { get; set; }

        /// <summary>
        /// Heating authorisation flag. It can be written.
        /// </summary>
        bool Aut_Ch_Pro { get; set; }
        /// <summary>
        /// Cooling authorisation flag. It can be written.
        /// </summary>
        bool Aut_Fr_Pro { get; set; }
        /// <summary>
        /// Mean operative temperature. It is read-only.
        /// </summary>
        double Temp_op_moy { get; }
    }
}
