/*
 * Models a balanced supply-and-extract ventilation unit for the hourly simulation. The constructor
 * wires its components into a chain: extraction fan, heat exchanger, optional summer humidifier,
 * supply fan, then supply dispatcher. It also picks the delegates that compute the exchanger's
 * inlet air temperature. Each step, Run_System sums the extracted and supplied flows from the
 * linked per-group entries, feeds the exchanger, and sets each fan's consumption from the
 * occupancy state or the night over-ventilation mode. Get_Conso then runs the dispatcher to read
 * the consumption back. A climatic or hydraulic well, once assigned, replaces the outdoor
 * temperature with the well-treated air temperature. An end-of-hour handler records hourly
 * outputs.
 */
using COMETH.Moteur.Ven.Ventilation_Mecanique;
using System.Collections.Generic;
using RE2020.Core.Exceptions;
using System;

namespace RE2020.Core.Engine
{

    // ###################################################################################
    /// <summary>
    /// Classe modélisant un système de ventilation mécanique double flux.
    /// </summary>
    internal class COMETH_VMC_Double_Flux : COMETH_Ventilation_Mecanique_Lorvolia
    {
        #region Déclaration d'attributs internes
        /// <summary>
        /// Extraction fan at the head of the component chain; it also owns the list of
        /// extracted-air group entries that most members of this class iterate.
        /// </summary>
        protected COMETH_Ventilateur_Extraction m_Ventilateur_Extraction;
        protected COMETH_Ventilateur_Soufflage m_Ventilateur_Soufflage;
        /// <summary>
        /// Concrete exchanger type is chosen in the constructor from the exchanger kind and bypass
        /// flag; members that need bypass or detailed behaviour reach it by casting to the matching
        /// interface.
        /// </summary>
        private I_COMETH_Echangeur m_Echangeur;
        private COMETH_Humidificateur_Ete m_Humidificateur_Ete;
        /// <summary>
        /// Last link of the supply chain; Get_Conso runs it and reads consumption from it.
        /// </summary>
        private COMETH_Dispatcheur_Soufflage m_Dispatcheur_Soufflage;
        /// <summary>
        /// <inheritdoc cref="COMETH_Puits_Climatique"/>
        /// </summary>
        private COMETH_Puits_Climatique m_Puits_Climatique;

        /// <summary>
        /// <inheritdoc cref="NORBEMEX_VMC_Double_Flux.Id_Puits_Climatique"/>
        /// </summary>
        private int m_Id_Puits_Climatique;
        /// <summary>
        /// <inheritdoc cref="NORBEMEX_VMC_Double_Flux.Id_Puits_Hydraulique"/>
        /// </summary>
        private int m_Id_Puits_Hydraulique;

        /// <summary>
        /// <inheritdoc cref="COMETH_Puits_Hydraulique"/>
        /// </summary>
        private COMETH_Puits_Hydraulique m_Puits_Hydraulique;

        /// <summary>
        /// <inheritdoc cref="RT_Detail_Echangeur_PH"/>
        /// </summary>
        private RT_Detail_Echangeur_PH m_Detail_Echangeur_PH;

        /// <summary>
        /// <inheritdoc cref="NORBEMEX_VMC_Double_Flux.Efficacite_PH"/>
        /// </summary>
        private double m_Efficacite_PH;

        /// <summary>
        /// <inheritdoc cref="NORBEMEX_VMC_Double_Flux.UA_echPH"/>
        /// </summary>
        private double m_UA_echPH;

        /// <summary>
        /// Le débit d'air neuf soufflé (en kg.s-1)
        /// </summary>
        private double m_C_air_neuf;

        /// <summary>
        /// Le débit d'eau chaude ou froide circulant dans le puits hydraulique (en kg.s-1)
        /// </summary>
        private double m_C_eau_PH;

        /// <summary>
        /// Consommation de ventilation du système mécanique de double flux sans surventilation
        /// </summary>
        public double[] m_Pvent_tab_rep;

        /// <summary>
        /// Consommation de ventilation du système mécanique de double flux sans surventilation
        /// </summary>
        public double[] m_Pvent_tab_souf;

        /// <summary>
        /// Etat du système de ventilation
        /// </summary>
        protected int m_Ven_State;

        /// <summary>
        /// La prévalence est-elle fictive à cause d'une climatisation reliée
        /// </summary>
        protected bool PresenceClimFictive;

        /// <summary>
        /// Débit d'air repris de la régulation en m3.h-1
        /// </summary>
        protected double m_Qm_Air_Repris;

        /// <summary>
        /// Puissance dégagée par la ventilation
        /// </summary>
        private double m_H_vent;

        /// <summary>
        /// Débit d'air neuf
        /// </summary>
        protected double m_Qm_Air_Neuf;

        /// <summary>
        /// Température moyenne de l'air intérieur
        /// </summary>
        protected double m_T_air_int_moy;
        #endregion

        #region Delegate

        /// <summary>
        /// Signature for the source of the exchanger's inlet air temperature: outdoor air, climatic
        /// well outlet, or hydraulic-well-treated air.
        /// </summary>
        private delegate double D_Gestion_T_Puits_Climatique();

        /// <summary>
        /// Starts as Calcul_T_Exterieure; the Puits_Climatique and Puits_Hydraulique setters
        /// replace it, and whichever setter runs last decides the source.
        /// </summary>
        private D_Gestion_T_Puits_Climatique Calcul_T_AN;

        /// <summary>
        /// Signature for pushing per-step inputs into the exchanger; the simple and detailed
        /// exchangers need different inputs.
        /// </summary>
        private delegate void D_Load_Echangeur_Data();

        /// <summary>
        /// Bound once in the constructor from the exchanger type and called on every Run_System.
        /// </summary>
        private D_Load_Echangeur_Data Set_Echangeur_Data;
        #endregion

        #region Déclaration d'accesseurs

        #region mE19
        /// <summary>
        /// Winter occupied supply mass flow, summed by Calcul_Qm_AN_occ when a hydraulic well is
        /// assigned.
        /// </summary>
        public double Qm_AN_occ_hiv { get; set; }
        /// <summary>
        /// Summer occupied supply mass flow; in synchronised over-ventilation mode it uses the
        /// over-ventilation flows and must not be below Qm_AN_occ_hiv.
        /// </summary>
        public double Qm_AN_occ_ete { get; set; }
        /// <summary>
        /// Recomputed by Get_Qm_air_neuf_horaire_Puits; Run_System uses it to take this unit's
        /// share of the hydraulic well's electrical power.
        /// </summary>
        public double Qm_air_neuf { get; set; }
        /// <summary>
        /// Chooses in InitPuitsHydraulique whether the coil efficiencies are derived from Pch and
        /// Pfr or take fixed defaults.
        /// </summary>
        public RT_Type_Efficacite_Echangeur Type_eff_echangeur { get; set; }
        public double Theta_air_out_batt_ch { get; set; }
        public double Theta_air_out_batt_fr { get; set; }
        /// <summary>
        /// Heating and cooling coil efficiencies weight the move from outdoor temperature toward
        /// the well's water temperature in Calcul_T_Puits_Hydraulique.
        /// </summary>
        public double E_batt_ch { get; set; }
        public double E_batt_fr { get; set; }
        /// <summary>
        /// Read only when Type_eff_echangeur is the user-entered value; multiplied by 1000 in
        /// InitPuitsHydraulique.
        /// </summary>
        public double Pch { get; set; }
        public double Pfr { get; set; }
        #endregion

        #region mE20
        /// <summary>
        /// Selects whether summer flows and the over-ventilation flag follow the well's
        /// over-ventilation state.
        /// </summary>
        public RT_Type_Surventilation_Puits Synchro_Surventil_Puits { get; set; }
        #endregion

        #endregion

        /// <summary>
        /// Constructeur de l'objet <see cref="COMETH_VMC_Double_Flux"/>.
        /// </summary>
        /// <param name="aVMC_Double_Flux"></param>
        public COMETH_VMC_Double_Flux(NORBEMEX_VMC_Double_Flux aVMC_Double_Flux, COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia aData_Sortie_Ventil) : base(aVMC_Double_Flux, aData_Sortie_Ventil)
        {
            // Hourly output recording is driven by the scheduler's end-of-hour event rather than
            // by Run_System.
            this.Cadenceur.OnEndHour += Set_Data_OnEndHourExtra;
            // Two entries: index 0 holds the unoccupied value and index 1 the occupied one, as
            // filled in Copy and indexed by m_Ven_State in Run_System.
            m_Pvent_tab_rep = new double[2];
            m_Pvent_tab_souf = new double[2];
            // Default inlet temperature source is plain outdoor air until a well is assigned.
            Calcul_T_AN = new D_Gestion_T_Puits_Climatique(Calcul_T_Exterieure);
            m_Ventilateur_Extraction = new COMETH_Ventilateur_Extraction();
            // The extraction fan's upstream link is this unit itself, so the chain begins here.
            m_Ventilateur_Extraction.Set_System(this);
            switch (aVMC_Double_Flux.Type_Echangeur)
            {
                // With no exchanger, a simple exchanger with Epsilon 0 still sits in the chain, so
                // downstream components keep the same links.
                case RT_Type_Echangeur_Ventilation.Aucun:
                    {
                        Set_Echangeur_Data = new D_Load_Echangeur_Data(Set_Data_Echangeur_Ven_Equilibree);
                        m_Echangeur = new COMETH_Echangeur_Simple();
                        m_Echangeur.Epsilon = 0;
                        break;
                    }
                case RT_Type_Echangeur_Ventilation.Echangeur_Ventilation_Simplifie:
                    {
                        // Simple exchangers only need the inlet temperature each step, not the
                        // flow rates.
                        Set_Echangeur_Data = new D_Load_Echangeur_Data(Set_Data_Echangeur_Ven_Equilibree);
                        if (aVMC_Double_Flux.Is_ByPass)
                        {
                            m_Echangeur = new COMETH_Echangeur_ByPass();
                        }
                        else
                        {
                            m_Echangeur = new COMETH_Echangeur_Simple();
                        }
                        // Both plain and bypass simple exchangers take the user efficiency
                        // directly.
                        m_Echangeur.Epsilon = aVMC_Double_Flux.Epsilon;
                        break;
                    }
                case RT_Type_Echangeur_Ventilation.Echangeur_Ventilation_Detaille:
                    {
                        // Detailed exchangers need the capacity flows of both air streams each
                        // step, so they get the detailed data loader.
                        Set_Echangeur_Data = new D_Load_Echangeur_Data(Set_Data_Echangeur_Ven_Detaille);
                        if (aVMC_Double_Flux.Is_ByPass)
                        {
                            m_Echangeur = new COMETH_Echangeur_Detaille_ByPass();
                            // The efficiency formula is chosen by flow arrangement: counter-flow,
                            // parallel flow, or cross-flow with both streams mixed; any other
                            // arrangement stops the simulation with an exception.
                            switch (aVMC_Double_Flux.Type_Echangeur_Detaille)
                            {
                                case RT_Type_Echangeur_Detaille.Ecoulements_A_Contre_Courant:
                                    {
                                        ((COMETH_Echangeur_Detaille_ByPass)m_Echangeur).Calcul_Epsilon_Echangeur = ((I_COMETH_Echangeur_Detaille)m_Echangeur).Calcul_Epsilon_Echangeur_Contre_Courant;
                                        break;
                                    }
                                case RT_Type_Echangeur_Detaille.Ecoulements_A_Courants_Paralleles:
                                    {
                                        ((COMETH_Echangeur_Detaille_ByPass)m_Echangeur).Calcul_Epsilon_Echangeur = ((I_COMETH_Echangeur_Detaille)m_Echangeur).Calcul_Epsilon_Echangeur_Courant_Parallele;
                                        break;
                                    }
                                case RT_Type_Echangeur_Detaille.Ecoulements_A_Courants_Croises_Avec_Les_Deux_Fluides_Brasses:
                                    {
                                        ((COMETH_Echangeur_Detaille_ByPass)m_Echangeur).Calcul_Epsilon_Echangeur = ((I_COMETH_Echangeur_Detaille)m_Echangeur).Calcul_Epsilon_Echangeur_Courant_Croise;
                                        break;
                                    }
                                default:
                                    {
                                        throw new SimulationException("Le type d'échangeur détaillé n'est pas reconnu");
                                    }
                            }
                        }
                        else
                        {
                            // The non-bypass detailed exchanger gets the same three-way choice of
                            // efficiency formula.
                            m_Echangeur = new COMETH_Echangeur_Detaille();
                            switch (aVMC_Double_Flux.Type_Echangeur_Detaille)
                            {
                                case RT_Type_Echangeur_Detaille.Ecoulements_A_Contre_Courant:
                                    {
                                        ((COMETH_Echangeur_Detaille)m_Echangeur).Calcul_Epsilon_Echangeur = ((I_COMETH_Echangeur_Detaille)m_Echangeur).Calcul_Epsilon_Echangeur_Contre_Courant;
                                        break;
                                    }
                                case RT_Type_Echangeur_Detaille.Ecoulements_A_Courants_Paralleles:
                                    {
                                        ((COMETH_Echangeur_Detaille)m_Echangeur).Calcul_Epsilon_Echangeur = ((I_COMETH_Echangeur_Detaille)m_Echangeur).Calcul_Epsilon_Echangeur_Courant_Parallele;
                                        break;
                                    }
                                case RT_Type_Echangeur_Detaille.Ecoulements_A_Courants_Croises_Avec_Les_Deux_Fluides_Brasses:
                                    {
                                        ((COMETH_Echangeur_Detaille)m_Echangeur).Calcul_Epsilon_Echangeur = ((I_COMETH_Echangeur_Detaille)m_Echangeur).Calcul_Epsilon_Echangeur_Courant_Croise;
                                        break;
                                    }
                                default:
                                    {
                                        throw new SimulationException("Le type d'échangeur détaillé n'est pas reconnu");
                                    }
                            }
                        }
                        ((I_COMETH_Echangeur_Detaille)m_Echangeur).UA = aVMC_Double_Flux.UA;
                        break;
                    }
            }
            ((COMETH_System_Ventilation_Mecanique)m_Echangeur).Set_System(m_Ventilateur_Extraction);
            m_Ventilateur_Soufflage = new COMETH_Ventilateur_Soufflage();
            m_Ventilateur_Soufflage.Set_System((COMETH_Base_Ventilation_Mecanique)m_Echangeur);
            m_Dispatcheur_Soufflage = new COMETH_Dispatcheur_Soufflage();
            m_Dispatcheur_Soufflage.Set_System(m_Ventilateur_Soufflage);
            // One list instance is shared by the supply fan, the dispatcher and the humidifier, so
            // entries added through Ventil_Specifique_Soufflage_Collection are seen by all of
            // them.
            m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection = new List<IMoteur_Ventil_Specifique_Souffle>();
            m_Dispatcheur_Soufflage.Ventil_Specifique_Soufflage_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
            // The extracted-air list must exist before Copy, because Copy hands this same instance
            // to a bypass exchanger.
            m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection = new List<IMoteur_Ventil_Specifique_Repris>();
            // Runs after the exchanger and the Pvent arrays exist, since it writes bypass settings
            // into the exchanger and fills both arrays.
            Copy(aVMC_Double_Flux);

            if (aVMC_Double_Flux.Type_Humidification_Ete != E_Type_Humidification_Ete.Aucun_Humidificateur_Ete)
            {
                // The summer humidifier (shared with 068_RT2012) takes its settings as properties.
                m_Humidificateur_Ete = new COMETH_Humidificateur_Ete
                {
                    Type_Humidification_Ete = aVMC_Double_Flux.Type_Humidification_Ete,
                    Theta_i_base = aVMC_Double_Flux.Theta_i_base,
                    Delta_Theta_i_1 = aVMC_Double_Flux.Delta_Theta_i_1,
                    Delta_Theta_i_2 = aVMC_Double_Flux.Delta_Theta_i_2,
                    Rendement_Humidificateur_Ete = aVMC_Double_Flux.Rendement_Humidificateur_Ete
                };
                // A direct humidifier is inserted between the exchanger and the supply fan by
                // re-linking the supply fan to it. An indirect one goes between the extraction fan
                // and the exchanger.
                if (aVMC_Double_Flux.Type_Humidification_Ete == E_Type_Humidification_Ete.Humidificateur_Ete_Direct)
                {
                    m_Humidificateur_Ete.Set_System((COMETH_Base_Ventilation_Mecanique)m_Echangeur);
                    m_Ventilateur_Soufflage.Set_System(m_Humidificateur_Ete);
                }
                else if (aVMC_Double_Flux.Type_Humidification_Ete == E_Type_Humidification_Ete.Humidificateur_Ete_Indirect)
                {
                    ((COMETH_System_Ventilation_Mecanique)m_Echangeur).Set_System(m_Humidificateur_Ete);
                    m_Humidificateur_Ete.Set_System(m_Ventilateur_Extraction);
                }
                // The humidifier shares the same supply-entry list as the fans.
                m_Humidificateur_Ete.Ventil_Specifique_Soufflage_Collection = m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection;
            }
            // Set after Copy, so B2nd starts at 1 regardless of what the copy step assigned.
            m_b = 1;
            // Kept for Set_Data_OnEndHourExtra, which writes hourly values into this output
            // object.
            m_Data_Ventilation_Mecanique_sortie = aData_Sortie_Ventil;

        }

        /// <summary>
        /// Destructeur de l'objet <see cref="COMETH_VMC_Double_Flux"/>.
        /// </summary>
        ~COMETH_VMC_Double_Flux()
        {
            // Finalizer that clears references held by this unit and by its fans' shared lists.
            m_Pvent_tab_rep = null;
            m_Pvent_tab_souf = null;
            if (m_Ventilateur_Soufflage != null)
            {
                m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection = null;
            }
            if (m_Ventilateur_Extraction != null)
            {
                m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection = null;
            }
            m_Ventilateur_Extraction = null;
            m_Ventilateur_Soufflage = null;
            m_Echangeur = null;
            m_Humidificateur_Ete = null;
            m_Dispatcheur_Soufflage = null;
            Calcul_T_AN = null;
            Set_Echangeur_Data = null;
            m_Data_Ventilation_Mecanique_sortie = null;
        }

        /// <summary>
        /// <inheritdoc cref="NORBEMEX_Ventilation_Mecanique.Ventil_Specifique_Repris_Collection"/>
        /// </summary>
        public override List<IMoteur_Ventil_Specifique_Repris> Ventil_Specifique_Repris_Collection
        {
            // Both collection properties forward to the fans, so reassigning them replaces the
            // list only on that fan, not on the dispatcher, humidifier or bypass exchanger that
            // hold the earlier instance.
            get { return m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection; }
            set { m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection = value; }
        }

        /// <summary>
        /// <inheritdoc cref="NORBEMEX_Ventilation_Mecanique.Ventil_Specifique_Soufflage_Collection"/>
        /// </summary>
        public override List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection
        {
            get { return m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection; }
            set { m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection = value; }
        }

        /// <summary>
        /// <inheritdoc cref="NORBEMEX_Ventilation_Mecanique.B2nd"/>
        /// </summary>
        public override double B2nd
        {
            // Reads and writes m_b, which Run_System copies to the extraction fan and dispatcher
            // each step.
            get { return m_b; }
            set { m_b = value; }
        }

        /// <summary>
        /// <inheritdoc cref="NORBEMEX_VMC_Double_Flux.Id_Puits_Climatique"/>
        /// </summary>
        public int Id_Puits_Climatique
        {
            get { return m_Id_Puits_Climatique; }
            set { m_Id_Puits_Climatique = value; }
        }

        /// <summary>
        /// <inheritdoc cref="NORBEMEX_VMC_Double_Flux.Id_Puits_Hydraulique"/>
        /// </summary>
        public int Id_Puits_Hydraulique
        {
            get
            {
                return m_Id_Puits_Hydraulique;
            }
            set
            {
                m_Id_Puits_Hydraulique = value;
            }
        }

        /// <summary>
        /// <inheritdoc cref="NORBEMEX_BaseEquipement.Id_Et"/>
        /// </summary>
        public override int Id_Et
        {
            get { return m_Id_Et; }
            set { m_Id_Et = value; }
        }

        /// <summary>
        /// <inheritdoc cref="NORBEMEX_Ventilation_Mecanique.Data"/> 
        /// </summary>
        public override NORBEMEX_Data_Ventilation_Mecanique Data { get; set; }

        /// <summary>
        /// <inheritdoc cref="NORBEMEX_VMC_Double_Flux.Puits_Climatique"/>
        /// </summary>
        public COMETH_Puits_Climatique Puits_Climatique
        {
            get
            {
                return m_Puits_Climatique;
            }
            set
            {
                // Assigning any value, null included, switches the inlet temperature to the
                // climatic well's outlet.
                Calcul_T_AN = Calcul_T_Puits_Climatique;
                m_Puits_Climatique = value;
            }
        }

        /// <summary>
        /// <inheritdoc cref="NORBEMEX_VMC_Double_Flux.Puits_Hydraulique"/>
        /// </summary>
        public COMETH_Puits_Hydraulique Puits_Hydraulique
        {
            get
            {
                return m_Puits_Hydraulique;
            }
            set
            {
                m_Puits_Hydraulique = value;
                // InitPuitsHydraulique runs at assignment time, so the supply entries,
                // Type_eff_echangeur, Pch, Pfr and Synchro_Surventil_Puits must already be set. It
                // may also throw from the flow check in Calcul_Qm_AN_occ.
                InitPuitsHydraulique();
                Calcul_T_AN = Calcul_T_Puits_Hydraulique;
            }
        }

        /// <summary>
        /// La température moyenne de l'air intérieur 
        /// </summary>
        public override double T_air_int_moy
        {
            get
            {
                #region Calcul_T_Air_Moyenne (para 4.3.4 "Calcul des émissions d'un local")
                // Mass-flow-weighted mean of the extracted groups' indoor temperatures. Example:
                // 20 C at weight 1 and 26 C at weight 2 give (20+52)/3 = 24 C. With no entries or
                // zero total flow the division is 0/0 and yields NaN.
                double Num = 0;
                double Den = 0;
                foreach (var aMotVesR in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                {
                    Num += aMotVesR.Temp_Int * aMotVesR.Rho_Int * aMotVesR.Qv_rep_cond;
                    Den += aMotVesR.Rho_Int * aMotVesR.Qv_rep_cond;
                }
                return Num / Den;
                #endregion
            }
        }

        /// <summary>
        /// La température du flux soufflé mélangé (en C)
        /// </summary>
        public override double T_melange
        {
            // Returns the mixed supply temperature kept in Theta_souf_mel.
            get { return Theta_souf_mel; }
        }

        /// <summary>
        /// Indicateur d'autorisation de chauffage du puits hydraulique vers l'échangeur de ventilation
        /// </summary>
        public override int Aut_Ch
        {
            get
            {
                // Heating is allowed as soon as any extracted group allows it. An empty list gives
                // 0.
                foreach (IMoteur_Ventil_Specifique_Repris aMotVesR in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                {
                    if (aMotVesR.Aut_Ch_Int != 0)
                    {
                        return 1;
                    }
                }
                return 0;
            }
        }

        /// <summary>
        /// Indicateur d'autorisation de Froid du puits hydraulique vers l'échangeur de ventilation
        /// </summary>
        public override int Aut_Fr
        {
            get
            {
                // Same any-group rule as Aut_Ch, applied to cooling.
                foreach (IMoteur_Ventil_Specifique_Repris aMotVesR in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                {
                    if (aMotVesR.Aut_Fr_Int != 0)
                    {
                        return 1;
                    }
                }
                return 0;
            }
        }

        /// <summary>
        /// La température opérative (en C) correspondant au réveil de la CTA
        /// </summary>
        public override double Theta_op_act
        {
            get
            {
                // Start-up threshold is the highest previous-hour operative temperature among
                // extracted groups. Indexing [0] throws when the list is empty.
                double max = m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection[0].Theta_op_h_1;
                foreach (IMoteur_Ventil_Specifique_Repris aMotVesR in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                {
                    max = Math.Max(aMotVesR.Theta_op_h_1, max);
                }
                return max;
            }
        }

        /// <summary>
        /// La température opérative (en C) correspondant à l'arrêt de la CTA
        /// </summary>
        public override double Theta_op_desact
        {
            get
            {
                // Stop threshold is the lowest of the same previous-hour temperatures, seeded from
                // the first entry.
                double min = m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection[0].Theta_op_h_1;
                foreach (IMoteur_Ventil_Specifique_Repris aMotVesR in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                {
                    min = Math.Min(aMotVesR.Theta_op_h_1, min);
                }
                return min;
            }
        }

        /// <summary>
        /// Returns 1 only if every extracted group allows it; a single false gives 0, and an empty
        /// list gives 1.
        /// </summary>
        public override int Aut_Fr_pro
        {
            get
            {
                foreach (IMoteur_Ventil_Specifique_Repris aMotVesR in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
                {
                    if (aMotVesR.Aut_Fr_Int_pro == false)
                    {
                        return 0;
                    }
                }
                return 1;
            }
        }

        /// <summary>
        /// <inheritdoc cref="COMETH_Ventilation_Mecanique_Lorvolia.Q_Chaud"/>
        /// </summary>
        public override double Q_Chaud
        {
            get
            {
                // This unit has no heating or cooling coils of its own, so all coil energies
                // always report 0.
                return 0;
            }
        }

        /// <summary>
        /// <inheritdoc cref="COMETH_Ventilation_Mecanique_Lorvolia.Q_Froid"/>
        /// </summary>
        public override double Q_Froid
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// <inheritdoc cref="COMETH_Ventilation_Mecanique_Lorvolia.Q_Chaud_Antigel"/>
        /// </summary>
        public override double Q_Chaud_Antigel
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// <inheritdoc cref="COMETH_Ventilation_Mecanique_Lorvolia.Q_Chaud_Humidificateur"/>
        /// </summary>
        public override double Q_Chaud_Humidificateur
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// <inheritdoc cref="COMETH_Ventilation_Mecanique_Lorvolia.Q_Chaud_Prechaud"/>
        /// </summary>
        public override double Q_Chaud_Prechaud
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// <inheritdoc cref="COMETH_Ventilation_Mecanique_Lorvolia.T_Extrait"/>
        /// </summary>
        public override double T_Extrait
        {
            get
            {
                // Extract temperature is read from the exchanger, whichever variant was built.
                return m_Echangeur.T_Air_Extrait;
            }
        }

        /// <summary>
        /// <inheritdoc cref="COMETH_Ventilation_Mecanique_Lorvolia.Epsilon"/>
        /// </summary>
        public double Epsilon
        {
            get
            {
                return m_Echangeur.Epsilon;
            }
        }

        /// <summary>
        /// Le débit d'air extrait de l'ensemble des groupes asservis
        /// </summary>
        public override double Qm_Air_Extrait
        {
            // Set by Run_System as the sum of density times conditioned extract flow over all
            // extracted groups.
            get { return m_Qm_Air_Repris; }
        }

        /// <summary>
        /// Indicateur d'existence d'un humidificateur d'été
        /// </summary>
        public override bool Has_Humidificateur_Ete { get { return m_Humidificateur_Ete != null; } }

        /// <summary>
        /// Le taux d'humidité massique du flux soufflé (kg/kg AS)
        /// </summary>
        public override double Humidificateur_Ete_w_Out { get { return m_Humidificateur_Ete.w_Out; } }

        /// <summary>
        /// Le taux d'humidité massique du flux extrait (kg/kg AS)
        /// </summary>
        public override double Humidificateur_Ete_w_In { get { return m_Humidificateur_Ete.w_In; } }

        /// <summary>
        /// La température (en C) du flux soufflé par l'échangeur
        /// </summary>
        public override double Humidificateur_Ete_Temperature_Out { get { return m_Humidificateur_Ete.Temperature_Out; } }

        /// <summary>
        /// La température (en C) du flux extrait 
        /// </summary>
        public override double Humidificateur_Ete_Temperature_In { get { return m_Humidificateur_Ete.Temperature_In; } }

        /// <summary>
        /// La température (en C) du flux soufflé par la CTA
        /// </summary>
        public override double Humidificateur_Ete_Temperature_h_1 { get { return m_Humidificateur_Ete.Temperature_h_2; } }

        #region Copy

        /// <summary>
        /// <inheritdoc cref="NORBEMEX_Ventilation_Mecanique.Copy(NORBEMEX_Ventilation_Mecanique)"/> 
        /// </summary>
        /// <param name="aVMC_Double_Flux"><inheritdoc cref="NORBEMEX_Ventilation_Mecanique.Copy(NORBEMEX_Ventilation_Mecanique)"/></param>
        public void Copy(NORBEMEX_VMC_Double_Flux aVMC_Double_Flux)
        {
            // Copies identity and settings from the input description. The base Copy is called
            // last so it can use the flag computed here.
            gh = aVMC_Double_Flux.Index;
            m_Id_Et = aVMC_Double_Flux.Id_Et;
            // Only bypass exchangers take the bypass temperature thresholds and a reference to the
            // extracted-group list.
            if (m_Echangeur is I_COMETH_Echangeur_ByPass)
            {
                ((I_COMETH_Echangeur_ByPass)m_Echangeur).T_ext_bp_ete = aVMC_Double_Flux.T_ext_bp_ete;
                ((I_COMETH_Echangeur_ByPass)m_Echangeur).T_ext_bp_hiver = aVMC_Double_Flux.T_ext_bp_hiver;
                ((I_COMETH_Echangeur_ByPass)m_Echangeur).T_int_bp_ete = aVMC_Double_Flux.T_int_bp_ete;
                ((I_COMETH_Echangeur_ByPass)m_Echangeur).T_int_bp_hiver = aVMC_Double_Flux.T_int_bp_hiver;
                ((I_COMETH_Echangeur_ByPass)m_Echangeur).Ventil_Specifique_Repris_Collection = m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection;
            }
            m_Id_Puits_Climatique = aVMC_Double_Flux.Id_Puits_Climatique;
            bool IsCTAouPHTalenslib = false;
            m_Id_Puits_Hydraulique = aVMC_Double_Flux.Id_Puits_Hydraulique;
            m_Detail_Echangeur_PH = aVMC_Double_Flux.Detail_Echangeur_PH;
            m_Efficacite_PH = aVMC_Double_Flux.Efficacite_PH;
            m_UA_echPH = aVMC_Double_Flux.UA_echPH;
            // The flag passed to the base Copy is true when either well id is positive.
            if (m_Id_Puits_Hydraulique > 0 || m_Id_Puits_Climatique > 0)
            {
                IsCTAouPHTalenslib = true;
            }
            // Unoccupied consumptions go to index 0 and occupied ones to index 1, matching the 0/1
            // state from Run_System.
            m_Pvent_tab_rep[0] = aVMC_Double_Flux.Pventinocc_rep;
            m_Pvent_tab_rep[1] = aVMC_Double_Flux.Pventocc_rep;
            m_Pvent_tab_souf[0] = aVMC_Double_Flux.Pventinocc_souf;
            m_Pvent_tab_souf[1] = aVMC_Double_Flux.Pventocc_souf;
            Copy((NORBEMEX_VMC_Simple_Flux)aVMC_Double_Flux, IsCTAouPHTalenslib);

        }

        /// <summary>
        /// Scans every extracted, then every supply, entry against the zone's groups; each match
        /// overwrites both the result and PresenceClimFictive, so the last matching group in that
        /// order decides both.
        /// </summary>
        public bool Check_IsRelieClim()
        {
            bool resultat = false;
            foreach (IMoteur_Ventil_Specifique_Repris aMotVesR in Ventil_Specifique_Repris_Collection)
            {
                foreach (COMETH_Groupe aGr in ParentZone.Groupe_Collection)
                {
                    if (aGr.Index == aMotVesR.Index_Groupe)
                    {
                        resultat = aGr.Is_climatise;
                        PresenceClimFictive = aGr.Is_climfictive;
                    }
                }
            }
            foreach (IMoteur_Ventil_Specifique_Souffle aMotVesS in Ventil_Specifique_Soufflage_Collection)
            {
                foreach (COMETH_Groupe aGr in ParentZone.Groupe_Collection)
                {
                    if (aGr.Index == aMotVesS.Index_Groupe)
                    {
                        resultat = aGr.Is_climatise;
                        PresenceClimFictive = aGr.Is_climfictive;
                    }
                }
            }
            return resultat;
        }

        /// <summary>
        /// PresenceClimFictive is reset first. Then the &amp;&amp; chain calls Check_IsRelieClim
        /// before reading the flag, so the flag tested is the one that call just set. The check
        /// throws only for a direct humidifier linked to a cooled group that is not fictively
        /// cooled.
        /// </summary>
        public void Check_Coherence_Rafraichissement_Adiab()
        {
            PresenceClimFictive = false;
            if (m_Humidificateur_Ete != null
                && m_Humidificateur_Ete.Type_Humidification_Ete == E_Type_Humidification_Ete.Humidificateur_Ete_Direct
                && Check_IsRelieClim() == true
                && PresenceClimFictive == false)
            {
                throw new SimulationException("Ventilation_Mecanique (index:" + Index + ", nom:" + Name + "): une centrale de ventilation disposant d'une fonction de rafraichissement adiabatique (humidificateur d'été) ne peut pas être reliée à un groupe climatisé.");
            }
        }

        #endregion

        #region Méthodes

        /// <summary>
        /// <inheritdoc cref="COMETH_Ventilation_Mecanique_Lorvolia.Get_Conso()"/>
        /// </summary>
        /// <returns></returns>
        public override Dictionary<RT_Poste_Conso_Ventil, double> Get_Conso()
        {
            // The dispatcher is run before its consumption is read, so the result reflects the
            // current step.
            m_Dispatcheur_Soufflage.Run_System();
            return m_Dispatcheur_Soufflage.Calcul_Conso_System();
        }

        /// <summary>
        /// <inheritdoc cref="COMETH_Ventilation_Mecanique_Lorvolia.T_air_in_Prev_Comp()"/>
        /// </summary>
        /// <returns></returns>
        public override double T_air_in_Prev_Comp()
        {
            // This unit has no compensation coil or outlet air of its own, so these three return
            // 0.
            return 0;
        }

        /// <summary>
        /// <inheritdoc cref="COMETH_Ventilation_Mecanique_Lorvolia.T_air_out()"/>
        /// </summary>
        /// <returns></returns>
        public override double T_air_out()
        {
            return 0;
        }

        /// <summary>
        /// <inheritdoc cref="COMETH_Ventilation_Mecanique_Lorvolia.W_air_out()"/>
        /// </summary>
        /// <returns></returns>
        public override double W_air_out()
        {
            return 0;
        }

        /// <summary>
        /// <inheritdoc cref="COMETH_SystemDeVentilationMecanique.Run_System()"/>
        /// </summary>
        public override void Run_System()
        {
            // Totals and state are rebuilt from zero on every call, so nothing carries over
            // between steps.
            m_Qm_Air_Repris = 0;
            m_Qm_Air_Neuf = 0;
            m_Ven_State = 0;
            foreach (IMoteur_Ventil_Specifique_Repris aT in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                m_Qm_Air_Repris += aT.Rho_Int * aT.Qv_rep_cond;
                m_Ven_State += aT.Ven_State;
            }
            foreach (IMoteur_Ventil_Specifique_Souffle aT in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
            {
                m_Qm_Air_Neuf += aT.Rho_Souff * aT.Qv_souf_cond;
                m_Ven_State += aT.Ven_State;
            }
            // Any nonzero summed state counts as running, which keeps m_Ven_State at 0 or 1 as the
            // index into the two-entry Pvent arrays.
            if (m_Ven_State != 0)
            {
                m_Ven_State = 1;
            }



            // Called after the flow sums because the detailed loader uses m_Qm_Air_Neuf and
            // m_Qm_Air_Repris.
            Set_Echangeur_Data();

            #region mE20
            // During night over-ventilation the fans use the dedicated over-ventilation
            // consumptions instead of the occupancy-indexed ones.
            if (m_i_rafnoc_active == 1)
            {
                m_Ventilateur_Extraction.C_vent = m_Pvent_rafnoc_rep;
                m_Ventilateur_Soufflage.C_vent = m_Pvent_rafnoc_souf;
            }
            else
            {
            #endregion
                m_Ventilateur_Extraction.C_vent = m_Pvent_tab_rep[m_Ven_State];
                m_Ventilateur_Soufflage.C_vent = m_Pvent_tab_souf[m_Ven_State];
            #region mE20
            }
            #endregion

            m_Ventilateur_Extraction.b = m_b;
            m_Dispatcheur_Soufflage.b = m_b;
            if (m_Puits_Hydraulique != null)
            {
                // Adds this unit's share of the hydraulic well's electrical power in proportion to
                // its new-air flow. Example: 100 W, Qm_air_neuf 0.2 and a well total of 0.8 add 25
                // W. Qm_air_neuf is the value last set by Get_Qm_air_neuf_horaire_Puits.
                m_Ventilateur_Soufflage.C_vent += m_Puits_Hydraulique.W_PH_elec * Qm_air_neuf / m_Puits_Hydraulique.qm_air_neuf_total;
            }
            // Stores the mean indoor temperature so the humidifier can receive it below.
            Calcul_T_Air_Moy();

            //Humidificateur ETE
            if (m_Humidificateur_Ete != null)
            {
                m_Humidificateur_Ete.T_air_int_moy = m_T_air_int_moy;
                // The shared summer humidifier (068_RT2012 source) takes no cooling authorisation.
            }

        }

        /// <summary>
        /// Simple exchangers need only the inlet temperature from the current source delegate.
        /// </summary>
        private void Set_Data_Echangeur_Ven_Equilibree()
        {
            m_Echangeur.T_AN = Calcul_T_AN();
        }

        private void Set_Data_Echangeur_Ven_Detaille()
        {
            // Capacity flows are m_Ca times the mass flows summed in Run_System.
            m_Echangeur.T_AN = Calcul_T_AN();
            ((I_COMETH_Echangeur_Detaille)m_Echangeur).C_air_neuf = m_Ca * m_Qm_Air_Neuf;
            ((I_COMETH_Echangeur_Detaille)m_Echangeur).C_air_repris_rejete = m_Ca * m_Qm_Air_Repris;
        }

        /// <summary>
        /// Same weighted mean as T_air_int_moy, stored in m_T_air_int_moy instead of returned, with
        /// the same NaN result on zero total flow.
        /// </summary>
        private void Calcul_T_Air_Moy()
        {
            #region Calcul_T_Air_Moyenne (para 4.3.4 "Calcul des émissions d'un local")
            double Num = 0;
            double Den = 0;
            foreach (IMoteur_Ventil_Specifique_Repris aMotVesR in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                Num += aMotVesR.Temp_Int * aMotVesR.Rho_Int * aMotVesR.Qv_rep_cond;
                Den += aMotVesR.Rho_Int * aMotVesR.Qv_rep_cond;
            }
            m_T_air_int_moy = Num / Den;
            #endregion
        }

        public override Dictionary<RT_Poste_Conso_Ventil, double> Calcul_Conso_System()
        {
            // No behaviour is added; the base computation is used as is.
            return base.Calcul_Conso_System();

        }

        /// <summary>
        /// When synchronised with a well, the over-ventilation flag follows the well's state. If
        /// both wells are present, the hydraulic well's value is written last and wins. The flag is
        /// then pushed to every extracted and supply entry.
        /// </summary>
        public override void Transmet_I_rafnoc_Aux_Ventil_Spec()
        {
            if (m_Puits_Climatique != null)
            {
                if (Synchro_Surventil_Puits == RT_Type_Surventilation_Puits.Surventilation_Puits)
                {
                    m_i_rafnoc_active = m_Puits_Climatique.is_survent_Puits_active;
                }
            }

            if (m_Puits_Hydraulique != null)
            {
                if (Synchro_Surventil_Puits == RT_Type_Surventilation_Puits.Surventilation_Puits)
                {
                    m_i_rafnoc_active = m_Puits_Hydraulique.is_survent_Puits_active;
                }
            }

            foreach (IMoteur_Ventil_Specifique_Repris ventil_Specifique_Repris in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                ventil_Specifique_Repris.I_rafnoc_active = i_rafnoc_active;
            }

            foreach (IMoteur_Ventil_Specifique_Souffle aMotVS in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
            {
                aMotVS.I_rafnoc_active = i_rafnoc_active;
            }
        }

        /// <summary>
        /// Handler for the scheduler's end-of-hour event; every output is indexed by the current
        /// simulation hour.
        /// </summary>
        public void Set_Data_OnEndHourExtra(object sender, EventArgs e)
        {
            var aHour = this.Cadenceur.T_Simul.Valeur;
            m_Data_Ventilation_Mecanique_sortie.T_AN[aHour] = T_AN;
            m_Data_Ventilation_Mecanique_sortie.T_air_souffle[aHour] = Theta_air_souffle_tot;

            // The hourly supply total is reset only when entries exist, then each entry's flow
            // times 3600 is accumulated. With an empty list the slot is left unchanged.
            if (m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection.Count > 0)
            {
                m_Data_Ventilation_Mecanique_sortie.q_spec_souffle[aHour] = 0;
            }
            foreach (var aMotSouf in m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection)
            {
                m_Data_Ventilation_Mecanique_sortie.q_spec_souffle[aHour] += aMotSouf.Qv_souf * 3600.0;
            }
            // Same reset-then-accumulate rule for extracted flows.
            if (m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection.Count > 0)
            {
                m_Data_Ventilation_Mecanique_sortie.q_spec_repris[aHour] = 0;
            }

            foreach (var aMotRep in m_Ventilateur_Extraction.Ventil_Specifique_Repris_Collection)
            {
                m_Data_Ventilation_Mecanique_sortie.q_spec_repris[aHour] += aMotRep.Qv_rep * 3600.0;

            }

            m_Data_Ventilation_Mecanique_sortie.T_extr_1[aHour] = Theta_extr_1_tot;
            m_Data_Ventilation_Mecanique_sortie.T_extr_2[aHour] = Theta_extr_2_tot;
            m_Data_Ventilation_Mecanique_sortie.T_souf_1[aHour] = Theta_souf_1;
            m_Data_Ventilation_Mecanique_sortie.T_souf_2[aHour] = Theta_souf_2;

            // Only the first supply entry's conditioned flow is used here, scaled by m_Ca and by
            // the share not recovered by the exchanger. Example: Epsilon 0.8 keeps 20 percent. An
            // empty supply list throws at [0].
            m_H_vent = Math.Abs(m_Ventilateur_Soufflage.Ventil_Specifique_Soufflage_Collection[0].Qv_souf_cond) * m_Ca * (1 - m_Echangeur.Epsilon);

        }
        /// <summary>
        /// COMMENTAIRE : Placés avant les calculs de puits (climatique ou hydraulique), les calculs de température air neuf sont cumulés avec une cadence journalière, 
        /// or les calculs de puits ont des cadences différentes, ainsi le nombre de températures cumulées sera inégales entre les différents éléments du projet
        /// </summary>
        /// <returns></returns>
        private double Calcul_T_Puits_Climatique()
        {
            // Returns the climatic well's outlet air temperature as the exchanger inlet
            // temperature.
            return m_Puits_Climatique.T_air_out;
        }

        /// <summary>
        /// Calcul de TAN pour une ventilation associée à un puits hydraulique
        /// </summary>
        private double Calcul_T_Puits_Hydraulique()
        {
            // Falls back to the outdoor temperature when no hydraulic well is set or the well
            // delivers no power.
            double T_AN_tmp;
            T_AN_tmp = Climat.Theta_ext.Valeur;
            if (m_Puits_Hydraulique != null && m_Puits_Hydraulique.Q_PH > 0)
            {
                // The heating coil efficiency is used when heating is allowed, otherwise the
                // cooling one. Example: outdoor 0 C, water 10 C, E_batt_ch 0.65 gives 0 + 0.65 *
                // 10 = 6.5 C.
                if (Aut_Ch == 1)
                {
                    T_AN_tmp = Climat.Theta_ext.Valeur + E_batt_ch * (m_Puits_Hydraulique.Theta_eau_out_PH - Climat.Theta_ext.Valeur);
                }
                else
                {
                    T_AN_tmp = Climat.Theta_ext.Valeur + E_batt_fr * (m_Puits_Hydraulique.Theta_eau_out_PH - Climat.Theta_ext.Valeur);
                }
            }
            return T_AN_tmp;
        }

        /// <summary>
        /// Default inlet temperature source: the current outdoor air temperature.
        /// </summary>
        private double Calcul_T_Exterieure()
        {
            return Climat.Theta_ext.Valeur;
        }

        /// <summary>
        /// Calcul du Qm_air_neuf en occupation pour initiialisr l'eff de l'ech ou la T de soufflage de la batterie
        /// </summary>
        private void InitPuitsHydraulique()
        {
            // mE19 
            Calcul_Qm_AN_occ();
            // From user powers, the coil outlet temperatures and efficiencies are derived and
            // capped at 0.99. Example: Pch 2 and Qm_AN_occ_hiv 0.1 give -10 + 2000/100.4 = 9.92,
            // so E_batt_ch = min(0.99, 19.92/20) = 0.99. Pfr 1 and Qm_AN_occ_ete 0.1 give 30 -
            // 9.96 = 20.04, so E_batt_fr = 9.96/20 = 0.498. A zero occupied flow divides by zero.
            if (Type_eff_echangeur == RT_Type_Efficacite_Echangeur.Valeur_Saisie_Par_Utilisateur)
            {
                Theta_air_out_batt_ch = -10 + Pch * 1000 / (1004 * Qm_AN_occ_hiv);
                E_batt_ch = Math.Min(0.99, (Theta_air_out_batt_ch - -10) / (20));
                Theta_air_out_batt_fr = 30 - Pfr * 1000 / (1004 * Qm_AN_occ_ete);
                E_batt_fr = Math.Min(0.99, (30 - Theta_air_out_batt_fr) / (20));
            }
            else if (Type_eff_echangeur == RT_Type_Efficacite_Echangeur.Valeur_Par_Defaut)
            {
                // Any other efficiency type leaves E_batt_ch and E_batt_fr as they were.
                E_batt_ch = 0.65;
                E_batt_fr = 0.65;
            }
        }

        /// <summary>
        ///  Calcul du Qm_air_neuf en occupation pour initiialisr l'eff de l'ech ou la T de soufflage de la batterie
        /// </summary>
        private void Calcul_Qm_AN_occ()
        {
            // mE19 
            Qm_AN_occ_ete = 0;
            // Both sums are rebuilt from the supply entries' occupied design flows, scaled by
            // 1.22.
            Qm_AN_occ_hiv = 0;
            foreach (var aVSS in Ventil_Specifique_Soufflage_Collection)
            {
                Qm_AN_occ_hiv += 1.22 * aVSS.Qv_souf_dep_occ;
                #region mE20
                // In synchronised over-ventilation mode the summer sum uses each entry's
                // over-ventilation flow, read through a cast to the concrete supply entry type.
                if (Synchro_Surventil_Puits == RT_Type_Surventilation_Puits.Surventilation_Puits)
                {
                    Qm_AN_occ_ete += 1.22 * (aVSS as COMETH_Ventil_Specifique_Souffle).Qv_souf_cond_avec_rafnoc;
                }
                else
                {
                #endregion
                    Qm_AN_occ_ete += 1.22 * aVSS.Qv_souf_dep_occ;
                #region mE20
                }
                #endregion
            }
            #region mE20
            // A summer flow below the winter flow in this mode stops the simulation. Example: 0.08
            // against 0.10 throws.
            if (Synchro_Surventil_Puits == RT_Type_Surventilation_Puits.Surventilation_Puits)
            {
                if (Qm_AN_occ_ete < Qm_AN_occ_hiv)
                {
                    throw new SimulationException("Centrale de ventilation double-flux (index: " + Index + "): la centrale possède une fonction de surventilation d'été synchronisée au fonctionnement d'un puits hydraulique. Or, les débits de surventilation des bouches-conduits de cette centrale sont nuls ou inférieurs aux débits de ventilation de base. Corriger la saisie de ces débits.");
                }
            }
            #endregion
        }

        /// <summary>
        /// Recomputes Qm_air_neuf for the current hour. The sum starts from 0.000001, so with no
        /// entries the result is that value rather than zero.
        /// </summary>
        public void Get_Qm_air_neuf_horaire_Puits()
        {
            Qm_air_neuf = 0.000001;
            #region mE20
            // With heating allowed or no over-ventilation, conditioned supply flows are summed
            // directly.
            if ((Aut_Ch > 0) || (Synchro_Surventil_Puits == RT_Type_Surventilation_Puits.Pas_de_Surventilation))
            {
                foreach (var aVSS in Ventil_Specifique_Soufflage_Collection)
                {
                    Qm_air_neuf += aVSS.Qv_souf_cond * 1.22;
                }
            }
            else
            {
                // Otherwise each entry contributes the larger of its conditioned and
                // over-ventilation flows. Only entries of the concrete supply type are counted.
                foreach (var aVSS in Ventil_Specifique_Soufflage_Collection)
                {
                    if (aVSS is COMETH_Ventil_Specifique_Souffle)
                    {
                        Qm_air_neuf += Math.Max(aVSS.Qv_souf_cond, (aVSS as COMETH_Ventil_Specifique_Souffle).Qv_souf_cond_avec_rafnoc) * 1.22;
                    }
                }
            }
            #endregion
        }
        #endregion

        #region mE17
        /// <summary>
        /// The value is produced only by Set_Data_OnEndHourExtra; the setter discards any
        /// assignment.
        /// </summary>
        public override double H_vent
        {
            get { return m_H_vent; }
            set { }
        }
        #endregion
    }
}
