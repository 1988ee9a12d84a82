// Brought from 046_RE2020 (Core/Engine/COMETH_Ballon_Decentralise_PCAD.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using COMETH.Moteur.Gen.Generateur;
using COMETH.Moteur.Sto.Eau_Chaude;
using COMETH;
using RT2012.Extensions.Production_Stockage;
using COMETH.Data.Sortie.Dis.Data_Distribution;
using COMETH.Data.Sortie.Dis.Data_Gestion_Regulation_Distribution_Intergroupe;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using RT2012.Extensions.Distribution_Groupe_ECS;

namespace COMETH
{

    /// <summary>
    /// Models a set of identical decentralised storage tanks as one generator. It wraps a single
    /// generic tank assembly, computes that tank's heat balance, and scales consumptions, losses
    /// and carried-over energy by the tank count nb_sto_b. The constructor creates empty ECS and
    /// heating intergroup distribution collections and hooks the hourly output writer to
    /// Cadenceur.OnEndHour. Transfert_Data must then run to build the tank assembly, its
    /// distributions and the ambient-temperature selector before any calculation method is used.
    /// The calculation methods pass work to the tank assembly and share fields such as
    /// m_Q_sol_fou_unit, m_Qreq_tot_ch and m_Q_rep_Ch, so their order matters. Per-group losses and
    /// auxiliary consumption go out to subscribers through the events.
    /// </summary>
    public class COMETH_Ballon_Decentralise_PCAD : COMETH_Generateur
    {
        /// <summary>
        /// Number of identical tanks; per-tank results are multiplied by it for consumptions,
        /// losses and Qw_report.
        /// </summary>
        private int m_nb_sto_b;
        /// <summary>
        /// Energy per tank given to the base zone; set by
        /// Calcul_Energie_Fournie_Ballon_Decentralise or the one-argument injection overload, and
        /// written to the hourly output.
        /// </summary>
        private double m_Q_sol_fou_unit;
        private double m_phi_perte_vc_sto;
        private double m_Qw_sto_unit_e;
        /// <summary>
        /// Heating demand passed to the second generator in Calcul_Puissance_Chauffage and to the
        /// heating consumption attribution.
        /// </summary>
        private double m_Qreq_tot_ch;
        private double m_Q_rep_Ch_h_1;
        /// <summary>
        /// Heating demand left unmet after Calcul_Puissance_Chauffage; any positive value counts as
        /// an undersized hour in Sous_Dimensionnement_Ch.
        /// </summary>
        private double m_Q_rep_Ch;
        /// <summary>
        /// Count of consecutive calls to Sous_Dimensionnement_Ch with unmet heating; reset to zero
        /// by any call with none.
        /// </summary>
        private int m_Nbsousdim_Ch;
        private Boolean m_Idsousdim_Court_Ch;
        private Boolean m_Idsousdim_Long_Ch;
        private double m_Theta_Aval_Ch;
        private double m_Theta_Aval_Ch_h_1;

        /// <summary>
        /// Reused across calls to Send_Pertes_Aux_Groupes, which zeroes its entries before adding
        /// to them.
        /// </summary>
        private Dictionary<int, double> m_Phi_gen_amb = new Dictionary<int, double>(0);

        private List<double> m_List_Gr = new List<double>();

        public Calcul_Demande_energie_par_groupe Calcul_Demande_energie_par_groupe_ecs;

        public int nb_sto_b { get => m_nb_sto_b; set => m_nb_sto_b = value; }

        public double Theta_Aval_Ch { get => m_Theta_Aval_Ch; set => m_Theta_Aval_Ch = value; }

        public double Theta_Aval_Ch_h_1 { get => m_Theta_Aval_Ch_h_1; set => m_Theta_Aval_Ch_h_1 = value; }

        private COMETH_Assemblage_Ballon_Generique m_Assemblage_Ballon_Generique;
        private COMETH_Distribution_Intergroupe_ECS_Collection m_Distribution_Intergroupe_ECS_Collection;
        private COMETH_Distribution_Intergroupe_Chaud_Collection m_Distribution_Intergroupe_Chaud_Collection;
        private COMETH_Data_Sortie_Ballon_PCAD m_Data_Sortie_Assemblage_Ballon_Decentralise_PCAD;

        /// <summary>
        /// Picks how m_Theta_amb is obtained; assigned in Transfert_Data only when aPos_Gen is 0 or
        /// 1.
        /// </summary>
        private D_Recupere_Theta_amb Recupere_Theta_amb;

        public double Qw_report { get; set; }

        /// <summary>
        /// Raised by Send_Pertes_Aux_Groupes with per-group tank losses keyed by group index.
        /// </summary>
        public event Broadcast_Pertes Broadcast_Pertes_PCAD_amb;
        /// <summary>
        /// Raised by Send_Donnnes_Aux_Groupes_Distri_ECS with per-group primary ECS distribution
        /// losses.
        /// </summary>
        public event Broadcast_Pertes Broadcast_Pertes_vc_Prim_distri_ecs;
        public event Broadcast_Conso Broadcast_Conso_Prim_distri_ecs;

        /// <summary>
        /// Raised by Send_Donnnes_Aux_Groupes_Distri_Chaud; the heating distribution exists only
        /// for heating generators, so this is meaningful only then.
        /// </summary>
        public event Broadcast_Pertes Broadcast_Pertes_vc_Prim_distri_chaud;
        public event Broadcast_Conso Broadcast_Conso_Prim_distri_chaud;

        #region Proprietes
        public COMETH_Assemblage_Ballon_Generique Assemblage_Ballon_Generique
        {
            get
            {
                return m_Assemblage_Ballon_Generique;
            }

            set
            {
                m_Assemblage_Ballon_Generique = value;
            }
        }

        public COMETH_Distribution_Intergroupe_ECS_Collection Distribution_Intergroupe_ECS_Collection
        {
            get
            {
                return m_Distribution_Intergroupe_ECS_Collection;
            }

            set
            {
                m_Distribution_Intergroupe_ECS_Collection = value;
            }
        }

        public COMETH_Distribution_Intergroupe_Chaud_Collection Distribution_Intergroupe_Chaud_Collection
        {
            get
            {
                return m_Distribution_Intergroupe_Chaud_Collection;
            }

            set
            {
                m_Distribution_Intergroupe_Chaud_Collection = value;
            }
        }

        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }
        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }
        public double phi_perte_vc_sto => m_phi_perte_vc_sto;
        public double Qw_sto_unit_e { get => m_Qw_sto_unit_e; set => m_Qw_sto_unit_e = value; }
        public double Qreq_tot_ch { get => m_Qreq_tot_ch; set => m_Qreq_tot_ch = value; }
        public double Q_rep_Ch_h_1 { get => m_Q_rep_Ch_h_1; set => m_Q_rep_Ch_h_1 = value; }
        public double Q_rep_Ch { get => m_Q_rep_Ch; set => m_Q_rep_Ch = value; }
        public List<double> List_Gr { get => m_List_Gr; set => m_List_Gr = value; }
        public double Q_sol_fou_unit => m_Q_sol_fou_unit;


        #endregion


        /// <summary>Constructeur</summary>  
        public COMETH_Ballon_Decentralise_PCAD(COMETH_Data_Assemblage_Ballon_Decentralise_PCAD aAssemblage_Ballon, COMETH_Data_Sortie_Ballon_PCAD aData_Sortie_Assemblage_Ballon_D_PCAD, int aPos_Gen, int aId_raccord_gnr)
            : base(aAssemblage_Ballon, aData_Sortie_Assemblage_Ballon_D_PCAD.Data_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)

        {
            // Both collections start empty; Transfert_Data adds the ECS distribution and, for
            // heating generators, the heating one.
            m_Distribution_Intergroupe_ECS_Collection = new COMETH_Distribution_Intergroupe_ECS_Collection();
            m_Distribution_Intergroupe_Chaud_Collection = new COMETH_Distribution_Intergroupe_Chaud_Collection();
            m_Data_Sortie_Assemblage_Ballon_Decentralise_PCAD = aData_Sortie_Assemblage_Ballon_D_PCAD;
            Copy(aAssemblage_Ballon);
            Q_Cef_Ecs = new RT_Consommations_Energies();
            Q_Cef_Ch = new RT_Consommations_Energies();
            // Subscribing here makes Injecte_Data_Sortie record this object's outputs at the end
            // of every simulated hour.
            Cadenceur.OnEndHour += this.Injecte_Data_Sortie;
        }

        public void Copy(NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD aAssemblage_Ballon)
        {
            gh = aAssemblage_Ballon.Index;
            m_nb_sto_b = aAssemblage_Ballon.nb_sto_b;
            Id_Fou_Gen = aAssemblage_Ballon.Id_Fou_Gen;
        }

        public void Transfert_Data(COMETH_Data_Assemblage_Ballon_Decentralise_PCAD aAssemblage_Ballon, COMETH_Data_Sortie_Ballon_PCAD aData_Sortie_Assemblage_Ballon_Decentralise_PCAD, int aPos_Gen, int aId_raccord_gnr)
        {
            // Builds the single tank assembly that stands for one tank; every later calculation
            // method dereferences it, so this must come first.
            Assemblage_Ballon_Generique = new COMETH_Assemblage_Ballon_Generique(aAssemblage_Ballon.Assemblage_Ballon, aData_Sortie_Assemblage_Ballon_Decentralise_PCAD.Data_Sortie_Assemblage_Ballon_Generique, aPos_Gen, aId_raccord_gnr, false);

            // Selects the single-station variants for base consumption and for drawn volume
            // without top-up.
            Assemblage_Ballon_Generique.Attribution_Consommations_Base = new COMETH_Assemblage_Ballon_Generique.DCalcul_Consommation(Assemblage_Ballon_Generique.Attribution_Consommations_Base_Monoposte);
            Assemblage_Ballon_Generique.Calcul_Volume_Puise = new COMETH_Assemblage_Ballon_Generique.DCalcul_Volume_Puise(Assemblage_Ballon_Generique.Calcul_Volume_Puise_Sans_Appoint);

            // Marks each generator feeding the tank as serving ECS only.
            foreach (IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon lGen in Assemblage_Ballon_Generique.Generateur_Ballon)
            {

                (lGen.Generateur_Pour_Stockage as IMoteur_Service_ECS).IdEcs_Seul = 1;
            }

            ///////////////////////////////////////////////////////////////
            /// Ecs
            ///////////////////////////////////////////////////////////////
            COMETH_Data_Sortie_Distribution_Intergroupe lData_Sortie_Distribution_Intergroupe = null;
            COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe lData_Sortie_Gestion_Regulation_Distribution_Intergroupe = null;
            COMETH_Distribution_Intergroupe_ECS lDistribution_Intergroupe_ECS = null;

            lData_Sortie_Gestion_Regulation_Distribution_Intergroupe = new COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe();
            lData_Sortie_Distribution_Intergroupe = new COMETH_Data_Sortie_Distribution_Intergroupe();
            lData_Sortie_Distribution_Intergroupe.Data_Sortie_Gestion_Regulation_Distribution_Intergroupe = lData_Sortie_Gestion_Regulation_Distribution_Intergroupe;
            // The output record is registered in the tank's output before the distribution is
            // built on it, so both share the same instance.
            m_Data_Sortie_Assemblage_Ballon_Decentralise_PCAD.Data_Sortie_Distribution_Intergroupe_ECS_Collection.Add(lData_Sortie_Distribution_Intergroupe);

            lDistribution_Intergroupe_ECS = new COMETH_Distribution_Intergroupe_ECS(aAssemblage_Ballon.Distribution_Intergroupe_ECS, lData_Sortie_Distribution_Intergroupe);
            lDistribution_Intergroupe_ECS.Transfert_Data(aAssemblage_Ballon.Distribution_Intergroupe_ECS);
            Distribution_Intergroupe_ECS_Collection.Add(lDistribution_Intergroupe_ECS);
            // Empty subscriber lists keyed by the distribution's Index are prepared for its
            // primary losses and consumption.
            Distribution_Intergroupe_ECS_Collection.Broadcast_Pertes_vc_Prim_Collection.Add(lDistribution_Intergroupe_ECS.Index, new List<Broadcast_Pertes>());
            Distribution_Intergroupe_ECS_Collection.Broadcast_Conso_Prim_Collection.Add(lDistribution_Intergroupe_ECS.Index, new List<Broadcast_Conso>());

            ///////////////////////////////////////////////////////////////
            /// Chaud
            ///////////////////////////////////////////////////////////////
            Id_Fou_Gen = aAssemblage_Ballon.Id_Fou_Gen;
            // A heating distribution and its primary regulation are built only for heating or
            // combined heating and ECS generators; for ECS-only ones the heating collection stays
            // empty.
            if (Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage || Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
            {
                COMETH_Data_Sortie_Distribution_Intergroupe lData_Sortie_Distribution_Intergroupe_Chaud = null;

                // A fresh regulation output is created here, so the heating distribution does not
                // share the ECS one.
                lData_Sortie_Gestion_Regulation_Distribution_Intergroupe = new COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe();
                lData_Sortie_Distribution_Intergroupe_Chaud = new COMETH_Data_Sortie_Distribution_Intergroupe();
                lData_Sortie_Distribution_Intergroupe_Chaud.Data_Sortie_Gestion_Regulation_Distribution_Intergroupe = lData_Sortie_Gestion_Regulation_Distribution_Intergroupe;
                m_Data_Sortie_Assemblage_Ballon_Decentralise_PCAD.Data_Sortie_Distribution_Intergroupe_Chaud_Collection.Add(lData_Sortie_Distribution_Intergroupe_Chaud);

                COMETH_Distribution_Intergroupe_Chaud lDistribution_Intergroupe_Chaud = new COMETH_Distribution_Intergroupe_Chaud(aAssemblage_Ballon.Distribution_Intergroupe_Chaud, lData_Sortie_Distribution_Intergroupe_Chaud);

                lDistribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud = new COMETH_Gestion_Regulation_Intergroupe_Chaud(aAssemblage_Ballon.Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud as COMETH_Data_Gestion_Regulation_Intergroupe_Chaud, lData_Sortie_Gestion_Regulation_Distribution_Intergroupe);
                (lDistribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud as COMETH_Gestion_Regulation_Intergroupe_Chaud).Transfert_Data(aAssemblage_Ballon.Distribution_Intergroupe_Chaud.Ges_Reg_Primaire_Chaud);
                Distribution_Intergroupe_Chaud_Collection.Add(lDistribution_Intergroupe_Chaud);
                Distribution_Intergroupe_Chaud_Collection.Broadcast_Pertes_vc_Prim_Collection.Add(lDistribution_Intergroupe_Chaud.Index, new List<Broadcast_Pertes>());
                Distribution_Intergroupe_Chaud_Collection.Broadcast_Pertes_vc_Circ_Prim_Collection.Add(lDistribution_Intergroupe_Chaud.Index, new List<Broadcast_Pertes>());
                Distribution_Intergroupe_Chaud_Collection.Broadcast_Conso_Prim_Collection.Add(lDistribution_Intergroupe_Chaud.Index, new List<Broadcast_Conso>());
            }

            // aPos_Gen selects the ambient temperature: 0 uses the outdoor temperature, 1 a fixed
            // indoor value. Any other value leaves Recupere_Theta_amb unset, and Calcul_Pertes
            // would then fail on the null delegate.
            if (aPos_Gen == 0)
            {
                Recupere_Theta_amb = Recupere_Theta_amb_Hors_Chauffe;
            }
            else if (aPos_Gen == 1)
            {
                Recupere_Theta_amb = Recupere_Theta_amb_Volume_Chauffe;
            }
        }

        private void Recupere_Theta_amb_Volume_Chauffe()
        {
            // Inside the heated volume the ambient temperature is taken as a constant 20 °C.
            m_Theta_amb = 20.0;
        }

        private void Recupere_Theta_amb_Hors_Chauffe()
        {
            // Outside the heated volume the current outdoor temperature from Climat is used.
            m_Theta_amb = Climat.Theta_ext.Valeur;
        }

        public void Calcul_Pertes()
        {
            // The ambient temperature is refreshed first, so the main tank's losses use the
            // current hour's value.
            Recupere_Theta_amb();
            m_Assemblage_Ballon_Generique.Calcul_Pertes(E_Ballon.Principal, m_Theta_amb);
        }

        public void Injection_Puissance_Requise_dans_la_base(double aQ_sol_unit)
        {
            // Stores the given per-tank energy before injecting it, so later outputs and
            // re-injections use the same value.
            m_Q_sol_fou_unit = aQ_sol_unit;
            Injection_Puissance_Requise_dans_la_base();
        }

        public void Injection_Puissance_Requise_dans_la_base()
        {
            // The energy goes into the zone of the main tank that the first thermostat regulator
            // points to.
            m_Assemblage_Ballon_Generique.Injection_Puissance_Fournie_Zone(E_Ballon.Principal, m_Q_sol_fou_unit, m_Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].z);
        }

        public void Calcul_Temperature_Apres_Puisage()
        {
            Assemblage_Ballon_Generique.Calcul_Temperature_Apres_Multi_Puisage(E_Ballon.Principal);
        }

        public void Annule_Pertes_Appoint()
        {
            Assemblage_Ballon_Generique.Annule_Pertes_Appoint();
        }

        public void Calcul_Puissance_Requise_et_Fournie_par_lappoint(double aRat_puiDispo)
        {
            // The top-up exchanger temperature is read from the assembly at call time and passed
            // in with the available power ratio.
            Assemblage_Ballon_Generique.Calcul_Puissance_Requise_et_Fournie_par_lappoint_Ecs(E_Ballon.Principal, Assemblage_Ballon_Generique.Recoit_Temperature_Echangeur_Appoint(), aRat_puiDispo);
        }


        public void Calcul_Puissance_Chauffage()
        {
            // Heating is served by the second generator of the tank assembly, so the assembly must
            // have at least two.
            COMETH_Assemblage_Generateur_Echangeur_Pour_Ballon lGenerateur_Pour_Stockage1 = (COMETH_Assemblage_Generateur_Echangeur_Pour_Ballon)Assemblage_Ballon_Generique.Generateur_Ballon[1];
            // Remaining capacity is whatever the ECS load has not already used, e.g. Taux_Charge
            // 0.7 leaves a ratio of 0.3 for heating.
            double lRat_Puiss = 1 - lGenerateur_Pour_Stockage1.Generateur_Pour_Stockage.Taux_Charge;
            if (lRat_Puiss > 0)
            {
                lGenerateur_Pour_Stockage1.Run_Ch(m_Qreq_tot_ch, m_Theta_Aval_Ch, lRat_Puiss);
                // What the generator could not cover becomes the unmet heating, checked later by
                // Sous_Dimensionnement_Ch.
                m_Q_rep_Ch = lGenerateur_Pour_Stockage1.Generateur_Pour_Stockage.Qrest;
            }
            else
            {
                // With no spare capacity the whole heating demand is reported as unmet.
                m_Q_rep_Ch = m_Qreq_tot_ch;
            }
        }


        public void Injection_Puissance_Fournie_dans_lappoint()
        {
            Assemblage_Ballon_Generique.Injection_Puissance_Fournie_dans_lappoint(E_Ballon.Principal, Assemblage_Ballon_Generique.Q_fou_app);
        }

        public void Calcul_Consommation_ECS()
        {
            // Zero heating inputs and a null heating sink make this call attribute only ECS
            // consumption for one tank; the ref fields come from the base generator.
            Assemblage_Ballon_Generique.Attribution_Consommations_Appoint_Monoposte(0, 0, null, Q_Cef_Ecs, ref m_Q_fou, ref m_Phi_vc, ref m_Qprelec);
            // Per-tank consumption is scaled to all tanks, e.g. 3 tanks triple every energy entry.
            Q_Cef_Ecs.Multiply(m_nb_sto_b);
        }

        public void Calcul_Consommation_Ch()
        {
            // Here heating demand and Qw_sto_unit_e are passed with a null ECS sink, so only
            // heating consumption is attributed.
            Assemblage_Ballon_Generique.Attribution_Consommations_Appoint_Monoposte(m_Qreq_tot_ch, m_Qw_sto_unit_e, Q_Cef_Ch, null, ref m_Q_fou, ref m_Phi_vc, ref m_Qprelec);
            Q_Cef_Ch.Multiply(m_nb_sto_b);
        }

        public void Calcul_Puissance_Requise_et_Fournie_par_la_base(double v_sto_z_base_total, double aRat_puiDispo)
        {
            double ltheta_eau_eco = Assemblage_Ballon_Generique.Recoit_Temperature_Echangeur_Base();
            // Volume of the main tank zone controlled by the first thermostat.
            double lv_sto = Assemblage_Ballon_Generique.Ballon_Stockage[0].v_z[Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].z];
            // The base exchanger temperature is weighted by this zone's share of the total base
            // volume, e.g. 60 °C × 0.1 / 0.4 gives 15.
            Assemblage_Ballon_Generique.Calcul_Puissance_Requise_et_Fournie_par_la_base_Ecs(E_Ballon.Principal, ltheta_eau_eco * lv_sto / v_sto_z_base_total, aRat_puiDispo);
        }



        public void Send_Donnnes_Aux_Groupes_Distri_ECS()
        {
            // New dictionaries on each call; a group listed under several distributions keeps the
            // value from the last one, since entries are assigned, not summed.
            Dictionary<int, double> lPhi_gen_amb = new Dictionary<int, double>(0);
            Dictionary<int, double> lW_Aux = new Dictionary<int, double>(0);
            foreach (IMoteur_Distribution_Intergroupe_ECS item in Distribution_Intergroupe_ECS_Collection)
            {
                foreach (int lIdGr in item.List_Gr)
                {
                    // Each group gets the distribution's primary losses in proportion to its
                    // surface share, and auxiliary energy in proportion to its demand share.
                    lPhi_gen_amb[lIdGr] = item.Rat_Surf_Gr_Ecs[lIdGr] * item.phi_pertes_vc_prim_e;
                    lW_Aux[lIdGr] = item.Rat_Bes_Gr_Ecs[lIdGr] * item.W_aux_e;
                }
            }
            // Events are invoked directly, so subscribers must be attached before this runs or the
            // null delegate throws.
            Broadcast_Pertes_vc_Prim_distri_ecs(lPhi_gen_amb);
            Broadcast_Conso_Prim_distri_ecs(lW_Aux);
        }

        public void Send_Donnnes_Aux_Groupes_Distri_Chaud()
        {
            Dictionary<int, double> lPhi_gen_amb = new Dictionary<int, double>(0);
            Dictionary<int, double> lW_Aux = new Dictionary<int, double>(0);
            // Same split as for ECS, but the shares come from the heating primary regulation and
            // the values from the heating distribution's losses and auxiliary energy.
            foreach (IMoteur_Distribution_Intergroupe_Chaud item in Distribution_Intergroupe_Chaud_Collection)
            {
                foreach (int lIdGr in item.List_Gr)
                {
                    lPhi_gen_amb[lIdGr] = item.Ges_Reg_Primaire_Chaud.Rat_Surf_Gr[lIdGr] * item.Phi_Pertes_Vc;
                    lW_Aux[lIdGr] = item.Ges_Reg_Primaire_Chaud.Rat_Bes_Gr[lIdGr] * item.Waux;
                }
            }
            Broadcast_Pertes_vc_Prim_distri_chaud(lPhi_gen_amb);
            Broadcast_Conso_Prim_distri_chaud(lW_Aux);
        }

        public void Send_Pertes_Aux_Groupes()
        {
            // First pass creates or zeroes every group key, so the += below starts from zero and
            // does not find a missing key; values from the previous call are cleared.
            foreach (IMoteur_Distribution_Intergroupe_ECS itemDistri in Distribution_Intergroupe_ECS_Collection)
            {
                foreach (IMoteur_Distribution_Groupe_ECS itemGroupe in itemDistri.Dist_Second_ECS_Collection)
                {
                    m_Phi_gen_amb[itemGroupe.Groupe.Index] = 0;
                }
            }

            foreach (IMoteur_Distribution_Intergroupe_ECS itemDistri in Distribution_Intergroupe_ECS_Collection)
            {
                foreach (IMoteur_Distribution_Groupe_ECS itemGroupe in itemDistri.Dist_Second_ECS_Collection)
                {
                    // Losses from all tanks are split by surface share: ratio × tank count × (tank
                    // standby loss + m_Phi_vc), e.g. 0.25 × 4 × (30 + 10) = 40. A group under
                    // several distributions adds up its shares.
                    m_Phi_gen_amb[itemGroupe.Groupe.Index] += itemDistri.Rat_Surf_Gr_Ecs[itemGroupe.Groupe.Index] * m_nb_sto_b * (m_Assemblage_Ballon_Generique.Phi_perte_vc_sto + m_Phi_vc);
                }
            }

            Broadcast_Pertes_PCAD_amb(m_Phi_gen_amb);
        }

        public void Calcul_Energie_Fournie_Ballon_Decentralise(double aQ_dispo_unit)
        {
            // The target temperature is the mean primary ECS temperature of the first ECS
            // distribution, so that collection must not be empty.
            double theta_consigne = Distribution_Intergroupe_ECS_Collection[0].theta_moy_prim_e;
            double deltaTheta = 0;

            // Sums, over the first four zones of the main tank, zone volume times the gap between
            // target and previous-iteration temperature.
            for (int i = 0; i < 4; i++)
            {
                deltaTheta += Assemblage_Ballon_Generique.Ballon_Stockage[0].v_z[i] * (theta_consigne - Assemblage_Ballon_Generique.Ballon_Stockage[0].Theta_bz_iter_prec[i]);
            }

            // The energy is 1160.674 × deltaTheta, floored at zero and capped at the available
            // energy. E.g. four zones of 0.05 at 10 K below target give deltaTheta 2, so 2321.348,
            // which a cap of 1500 reduces to 1500. A tank above target gives 0.
            m_Q_sol_fou_unit = Math.Min(aQ_dispo_unit, Math.Max(0, 1160.674 * deltaTheta));
        }

        public void Calcul_Qw_report()
        {
            // The carried-over energy of one tank is scaled to all tanks.
            Qw_report = nb_sto_b * Assemblage_Ballon_Generique.Qw_report;
        }

        public void Sous_Dimensionnement_Ch()
        {
            // Counts consecutive calls with unmet heating; one fully covered call resets the
            // streak.
            if (m_Q_rep_Ch > 0.0)
            {
                ++m_Nbsousdim_Ch;
            }
            else
            {
                m_Nbsousdim_Ch = 0;
            }
            // After 7 consecutive undersized calls the short flag is set. Nothing here clears
            // either flag once it is set.
            if (m_Nbsousdim_Ch > 6)
                m_Idsousdim_Court_Ch = true;
            // On the 73rd consecutive undersized call the long flag is set and the simulation is
            // stopped with an exception.
            if (m_Nbsousdim_Ch > 72)
            {
                m_Idsousdim_Long_Ch = true;
                throw new SimulationException("Le générateur d'appoint du ballon décentralisé de la PCAD est sous-dimensionné par rapport aux besoins de chauffage");
            }

        }

        protected override void Injecte_Data_Sortie(object sender, EventArgs e)
        {
            // Base outputs are written first, then this object's values for the current simulation
            // hour.
            base.Injecte_Data_Sortie(sender, e);
            int lTsimul;
            lTsimul = Cadenceur.T_Simul.Valeur;
            // The hourly slot is indexed by T_Simul, so the output array must cover every
            // simulated hour.
            m_Data_Sortie_Assemblage_Ballon_Decentralise_PCAD.O_P_sol[lTsimul] = m_Q_sol_fou_unit;
            m_Data_Sortie_Assemblage_Ballon_Decentralise_PCAD.O_Idsousdim_Court_Ch = m_Idsousdim_Court_Ch;
            m_Data_Sortie_Assemblage_Ballon_Decentralise_PCAD.O_Idsousdim_Long_Ch = m_Idsousdim_Long_Ch;
        }

        public void Injecte_Pertes_Data_Sortie()
        {
            // RE2020-only part left out: the tank's per-zone loss outputs (O_Pez...), absent from 068's generic tank assembly.
        }

        /// <summary>
        /// Signature of the public Calcul_Demande_energie_par_groupe_ecs field.
        /// </summary>
        public delegate void Calcul_Demande_energie_par_groupe();
        /// <summary>
        /// Signature of the ambient temperature selectors chosen in Transfert_Data.
        /// </summary>
        private delegate void D_Recupere_Theta_amb();
    }
}
