// Brought from 046_RE2020 (Core/Engine/COMETH_Generateur_Combustion.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Linq;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using COMETH.Moteur.Gen.Generateur;

namespace COMETH
{
    /// <summary>
    /// Shared engine for combustion generators. Each Run call resets per-call values, corrects the
    /// water temperature, works out zero-load losses, then takes either the running branch
    /// (efficiency, output, losses, fuel, auxiliaries, electricity) or the stop-loss branch. Heat
    /// flows and the stored Qp0 are updated next, and the per-unit results are finally scaled by
    /// Data.Rdim. Subclasses supply the chauffage and ECS formulas. Two constructor choices fix the
    /// rest: the hydraulic connection type selects the stop-loss methods, and a cogeneration
    /// module, when present, selects the indicator and the electricity steps.
    /// </summary>
    public abstract class COMETH_Generateur_Combustion : COMETH_Generateur
    {
        protected double m_Pn_Gen;
        protected double m_Wveille;                  //Puissance maximale en veille du générateur (W)
        protected double m_Waux_nom;                 //Puissance maximale en modulation des auxiliaires du générateur (W)
        protected double m_Qpo30;                    //Pertes de charge du générateur à 30°C (W)
        protected double m_Rpn;                      //Rendement PCS utile à Pn à 70°C (%)
        protected double m_Rpint;                    //Rendement PCS utile à Pint (70/30°C) (%)
        protected double m_Pint;                     //Puissance intermédiaire (W)
        private double m_Theta_Fonc_Max;             //Température maximale de fonctionnement (°C)
        private double m_Theta_Fonc_Min;
        protected bool m_Iecs_seule;
        /// <summary>
        /// m_Qp0_prev holds Qp0 from the last call with positive demand and persists across calls.
        /// The stop-loss methods use it for residual heat.
        /// </summary>
        protected double m_Qp0, m_Qp0_prev;
        protected double m_Qpx;					       //Pertes sur le générateur (W)
        protected double m_Qreqact;                  //Besoins utiles actualisé (W)
        private double m_Qprelec_act;               //Production électrique actualisée
        protected double m_Qfouact;                  //Energie fournie (W)
        protected double m_Phi_threcact;             //Déperditions par les émetteurs (W)
        protected double m_Wauxact;                  //Consommation des auxiliaires sur le générateur (W)
        protected double m_ETAeff_pc;                //Rendement effectif calculé (%)
        /// <summary>
        /// Operating mode recorded for the previous hour. It is shifted in from
        /// Id_a_fonctionne_h_plus_1 at each new hour.
        /// </summary>
        protected E_Mode_Fonctionnement_Combustion m_Id_a_fonctionne_h_1;
        protected double m_PCSI;
        protected double m_a_nom;
        protected double m_Theta_mes_nom;
        protected double m_a_int;
        protected double m_Theta_mes_int;
        protected double m_Rpn_theta;                //Rendement utile nominal corrigé à Theta aval (%)
        protected double m_Rpint_theta;              //Rendement utile nominal intermédiaire corrigé à Theta aval (%)
        protected double m_Fx;
        protected double m_Parret;                   //Puissance absorbée à l'arret (W)
        protected double m_Qpmini;
        protected double m_Qparret;                  //Pertes à l'arrêt (W)
        protected double m_Fmaj;
        protected double m_Rat_Fonct_ECS_h_1;
        protected double m_P_Qp_g;                   //Fraction des pertes à l'arrêt récupérées par l'ambiance (%)
        protected double m_P_Qp_g_fonc;              //Fraction des pertes à l'arrêt récupérées par l'ambiance en fonctionnement (%)
        protected double m_Theta_aval_corr;          //Température corrigée en sortie du générateur (°C)
        protected double m_Q_veilleuse;
        private COMETH_Module_Cogeneration? m_Module_Cogeneration;
        /// <summary>
        /// Efficiency caps applied by the chauffage correction steps. They are set once in the
        /// constructor.
        /// </summary>
        public double Rpnom_max, Rpint_max;
        public delegate void D_Indicateur_Fonctionnement(double aQreq, double aRat_puiDispo);
        /// <summary>
        /// Sets the operating mode before the heating branch is chosen. Without cogeneration, it
        /// points to Indicateur_Fonctionnement_Sans_Cogeneration.
        /// </summary>
        internal D_Indicateur_Fonctionnement Indicateur_Fonctionnement_Ch;
        /// <summary>
        /// Delegate fields filled only by the constructor. Which targets they get depends on the
        /// cogeneration module and on the connection type.
        /// </summary>
        delegate void D_ProductionElectrique_Chauffage(double aRat_puiDispo);
        D_ProductionElectrique_Chauffage ProductionElectrique_Chauffage;
        delegate void D_ProductionElectrique_ECS(double aRat_puiDispo);
        D_ProductionElectrique_ECS ProductionElectrique_ECS;
        delegate void D_PertesEtConsommationsArret_Chauffage(double aRat_puiDispo);
        D_PertesEtConsommationsArret_Chauffage PertesEtConsommationsArret_Chauffage;
        delegate void D_PertesEtConsommationsArret_ECS();
        D_PertesEtConsommationsArret_ECS PertesEtConsommationsArret_ECS;

        protected abstract void PertesChargeNulle();

        // Setter
        public double Theta_Fonc_Min { get { return m_Theta_Fonc_Min; } set { m_Theta_Fonc_Min = value; } }
        public double Theta_Fonc_Max { get { return m_Theta_Fonc_Max; } set { m_Theta_Fonc_Max = value; } }
        public double Wveille { get { return m_Wveille; } set { m_Wveille = value; } }
        public double Waux_nom { get { return m_Waux_nom; } set { m_Waux_nom = value; } }
        public double Qpo30 { get { return m_Qpo30; } set { m_Qpo30 = value; } }
        public double Rpn { get { return m_Rpn; } set { m_Rpn = value; } }
        public double Rpint { get { return m_Rpint; } set { m_Rpint = value; } }
        public double Pint { get { return m_Pint; } set { m_Pint = value; } }
        public E_Mode_Fonctionnement_Combustion Id_a_fonctionne {  get; set; }
        public E_Mode_Fonctionnement_Combustion Id_a_fonctionne_h_plus_1 {  get; set; }


        // Getter
        //  Calculs généraux
        public double Qp0 { get { return m_Qp0; } }
        public double Qpx { get { return m_Qpx; } }
        public double Qreqact { get { return m_Qreqact; } }
        public double Qfouact { get { return m_Qfouact; } }
        public double Qprelec_act { get { return m_Qprelec_act; } set { m_Qprelec_act = value; } }
        public double PHIthrecaxt { get { return m_Phi_threcact; } }
        public double Wauxact { get { return m_Wauxact; } }
        public double ETAeff_pc { get { return m_ETAeff_pc; } }
        public double PCSI { get { return m_PCSI; } }
        public double a_nom { get { return m_a_nom; } }
        public double Rpn_teta { get { return m_Rpn_theta; } }
        public double Rpint_teta { get { return m_Rpint_theta; } }
        public double Fx { get { return m_Fx; } }
        public double Parret { get { return m_Parret; } }
        public double Tcharge { get { return m_Taux_Charge; } }
        public double Waux_pro { get { return m_Waux_Pro; } }


        // Constructeur, Destructeur
        protected COMETH_Generateur_Combustion(COMETH_Data_Generateur_Combustion aGenerateur_Combustion, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int Id_raccord_gnr)
            : base(aGenerateur_Combustion, aData_Sortie_Generateur, aPos_Gen, Id_raccord_gnr)
        {
            // Must come before the caps below, which read m_PCSI and m_Pn_Gen.
            Copy(aGenerateur_Combustion);

            // Only connection values 0 (permanently connected) and 1 (hydraulically isolated)
            // assign the stop-loss delegates.
            if (m_Idraccord_Gnr == 0)
            {
                PertesEtConsommationsArret_Chauffage = PertesEtConsommationsArret_Chauffage_Raccord_Permanent;
                PertesEtConsommationsArret_ECS = PertesEtConsommationsArret_ECS_Raccord_Permanent;
            }
            else if (m_Idraccord_Gnr == 1)
            {
                PertesEtConsommationsArret_Chauffage = PertesEtConsommationsArret_Chauffage_Isole_Hydrauliquement;
                PertesEtConsommationsArret_ECS = PertesEtConsommationsArret_ECS_Isole_Hydrauliquement;
            }

            Indicateur_Fonctionnement_Ch = null;
            m_Module_Cogeneration = null;
            // With a module present, its methods replace the indicator and electricity steps, and
            // Transfert_Data receives this generator.
            if (aGenerateur_Combustion.IModule_Cogeneration != null)
            {
                m_Module_Cogeneration = new COMETH_Module_Cogeneration(aGenerateur_Combustion.IModule_Cogeneration);
                Indicateur_Fonctionnement_Ch = m_Module_Cogeneration.Indicateur_Fonctionnement;
                ProductionElectrique_Chauffage = m_Module_Cogeneration.Production_Electricite_Mode_Chauffage;
                ProductionElectrique_ECS = m_Module_Cogeneration.Production_Electricite_Mode_ECS;
                m_Module_Cogeneration.Transfert_Data(this);

                // Caps are reduced by the electrical share. Example: PCSI 1.1, Pn_Prelec 5000,
                // Pn_Gen 20000 and R_Prelec 20 give min(0.25, 20/110 ≈ 0.18) and so a cap of 0.999
                // × 110 × 0.82 ≈ 89.9. Rpint_max comes out near 89.9 as well.
                Rpnom_max = (0.999) * m_PCSI * 100 * (1 - Math.Min(m_Module_Cogeneration.Pn_Prelec / m_Pn_Gen, m_Module_Cogeneration.R_Prelec / (100 * m_PCSI)));
                Rpint_max = (0.999) * m_PCSI * (100 - m_Module_Cogeneration.R_Prelec / m_PCSI);
            }
            else
            {
                Indicateur_Fonctionnement_Ch = Indicateur_Fonctionnement_Sans_Cogeneration;
                ProductionElectrique_Chauffage = ProductionElectrique_Chauffage_Sans_Coge;
                ProductionElectrique_ECS = ProductionElectrique_ECS_Sans_Coge;

                // Without cogeneration, both caps are just below the fuel's PCSI expressed in
                // percent, e.g. 109.89 for PCSI 1.1.
                Rpnom_max = (0.999) * m_PCSI * 100;
                Rpint_max = (0.999) * m_PCSI * 100 ;
            }           

        }

        private void Copy(COMETH_Data_Generateur_Combustion aGenerateur_Combustion)
        {
            m_Wveille = aGenerateur_Combustion.W_veille;
            m_Waux_nom = aGenerateur_Combustion.W_aux_nom;
            m_Qpo30 = aGenerateur_Combustion.Q_po_30;
            m_Rpn = aGenerateur_Combustion.R_pn;
            m_Rpint = aGenerateur_Combustion.R_Pint;
            m_Pint = aGenerateur_Combustion.Pint;
            m_PCSI = aGenerateur_Combustion.PCSI;
            m_P_Qp_g = aGenerateur_Combustion.P_Qp_g;
            m_P_Qp_g_fonc = aGenerateur_Combustion.P_Qp_g_fonc;
            m_Pn_Gen = aGenerateur_Combustion.Pn_Gen;
            m_Theta_Fonc_Max = aGenerateur_Combustion.Theta_Fonc_Max;
            m_Theta_Fonc_Min = aGenerateur_Combustion.Theta_Fonc_Min;
            m_Fmaj = aGenerateur_Combustion.Fmaj;
            m_Q_veilleuse = aGenerateur_Combustion.P_abs_veilleuse;
        }

        /// <summary>
        /// At each hour change, it keeps the ECS running ratio and the mode flagged during the
        /// ending hour as previous-hour values, then resets the flag to Arret. The stop-loss
        /// methods of the new hour read these. Of the shown code, only calls with positive demand
        /// set the flag, so an hour without demand leaves Arret.
        /// </summary>
        protected override void COMETH_Generateur_OnNewHour(object? sender, EventArgs e)
        {
            m_Rat_Fonct_ECS_h_1 = m_Rat_Fonct_ECS;
            m_Qfouact = 0;
            base.COMETH_Generateur_OnNewHour(sender, e);

            m_Id_a_fonctionne_h_1 = Id_a_fonctionne_h_plus_1;
            Id_a_fonctionne_h_plus_1 = E_Mode_Fonctionnement_Combustion.Arret;
        }


        /// <summary>
        /// The indicator runs first because it sets Id_a_fonctionne, which the branch tests.
        /// Running needs a mode other than Arret and an availability ratio above zero. Otherwise,
        /// the stop-loss method chosen by the connection type applies.
        /// </summary>
        protected void Calcul_Differencies_Par_Poste_Chauffage(double aQreq, double aRat_puiDisp)
        {
            // Indicateur Fonctionnement
            Indicateur_Fonctionnement_Ch(aQreq, aRat_puiDisp);
            // Calcul général
            Calcul_Qreqact(aQreq);

            // Production en chauffage
            if (Id_a_fonctionne != E_Mode_Fonctionnement_Combustion.Arret && aRat_puiDisp > 0)
            {
                RunFonctionnementEnChauffage(aRat_puiDisp);
            }
            else
            {
                PertesEtConsommationsArret_Chauffage(aRat_puiDisp);
            }
        }

        /// <summary>
        /// For hot water, the mode comes from the demand sign alone, not from the cogeneration
        /// indicator. Any positive demand runs RunFonctionnementEnECS.
        /// </summary>
        protected void Calcul_Differencies_Par_Poste_ECS(double aQreq, double aRat_puiDispo)
        {
            // Indicateur Fonctionnement
            if (aQreq > 0)
            {
                Id_a_fonctionne = E_Mode_Fonctionnement_Combustion.ECS;
                Id_a_fonctionne_h_plus_1 = E_Mode_Fonctionnement_Combustion.ECS;
            }
            else
            {
                Id_a_fonctionne = E_Mode_Fonctionnement_Combustion.Arret;
            }
            // Calcul général

            Calcul_Qreqact(aQreq);

            // Production en ECS
            if (aQreq > 0)
            {
                RunFonctionnementEnECS(aRat_puiDispo);
            }
            else
            {
                PertesEtConsommationsArret_ECS();
            }

        }

        /// <summary>
        /// Clears the per-call results so that a stop branch that sets only some of them leaves
        /// zeros in the rest. m_Qp0, m_Qp0_prev and the mode flags are not cleared here.
        /// </summary>
        public override void Init_Variables()
        {
            base.Init_Variables();
            m_Qfouact = 0.0;
            m_Qconsact = 0.0;
            m_Phi_threcact = 0.0;
            m_Wauxact = 0.0;
            m_Qreqact = 0.0;
            m_Qpx = 0.0;
            m_Qprelec_act = 0;
        }

        /// <summary>
        /// Zero demand sets only the current mode to Arret. A flag already raised for the hour
        /// stays set until the next hour change.
        /// </summary>
        private void Indicateur_Fonctionnement_Sans_Cogeneration(double aQreq, double aRat_puiDispo)
        {
            if (aQreq > 0)
            {
                Id_a_fonctionne = E_Mode_Fonctionnement_Combustion.Chauffage;
                Id_a_fonctionne_h_plus_1 = E_Mode_Fonctionnement_Combustion.Chauffage;
            }
            else
            {
                Id_a_fonctionne = E_Mode_Fonctionnement_Combustion.Arret;
            }
        }

        private void ProductionElectrique_Chauffage_Sans_Coge(double aRat_puiDispo)
        {
            
        }

        /// <summary>
        /// The order matters because each step reads the previous one: corrected efficiency, then
        /// Pmax, then delivered heat and load rate, then effective efficiency, then fuel and
        /// auxiliaries.
        /// </summary>
        protected void RunFonctionnementEnChauffage(double aRat_puiDispo)
        {
            RendementEnCharge_Chauffage();
            PuissanceMaximale_Chauffage(aRat_puiDispo);
            EnergieFournie_Chauffage();
            PertesEtRendementReel_Chauffage(aRat_puiDispo);
            DebitCalorifique_Chauffage();
            ConsommationAuxiliaires_Chauffage(aRat_puiDispo);
            ProductionElectrique_Chauffage(aRat_puiDispo);
        }

        protected virtual void RendementEnCharge_Chauffage()
        {
            
        }

        protected virtual void PuissanceMaximale_Chauffage(double aRat_puiDispo)
        {
            
        }

        protected virtual void EnergieFournie_Chauffage()
        {
            
        }

        protected virtual void PertesEtRendementReel_Chauffage(double aRat_puiDispo)
        {
            
        }

        /// <summary>
        /// Fuel input is delivered heat divided by effective efficiency in percent. Example: 10000
        /// W at 93.9 % gives about 10650 W.
        /// </summary>
        protected void DebitCalorifique_Chauffage()
        {
            m_Qconsact = m_Qfouact / m_ETAeff_pc * 100;
        }

        /// <summary>
        /// Auxiliaries rise linearly from Wveille at zero load to Waux_nom at full load, scaled by
        /// availability. Example: Waux_nom 150, Wveille 10, load 0.5 and ratio 1 give 80 W.
        /// </summary>
        protected void ConsommationAuxiliaires_Chauffage(double aRat_puiDispo)
        {
            m_Wauxact = aRat_puiDispo * (m_Taux_Charge * (m_Waux_nom - m_Wveille) + m_Wveille);
        }


        private void ProductionElectrique_ECS_Sans_Coge(double aRat_puiDispo)
        {

        }

        /// <summary>
        /// Hot-water sequence. The load rate from EnergieFournie_ECS doubles as the running
        /// fraction used by the losses and the auxiliaries.
        /// </summary>
        protected virtual void RunFonctionnementEnECS(double aRat_puiDispo)
        {
            RendementEnCharge_ECS();
            EnergieFournie_ECS();
            TempsFonctionnement_ECS();
            PertesGenerateur_ECS();
            ConsommationGenerateurECS();
            ConsommationAuxiliaires_ECS();
            ProductionElectrique_ECS(aRat_puiDispo);
        }

        /// <summary>
        /// Fuel for heat output plus, when IdEcs_Seul is set, zero-load losses over the part of the
        /// step given by 1 − R_fonctecs.
        /// </summary>
        private void ConsommationGenerateurECS()
        {
            m_Qconsact = 100 * m_Qfouact / m_ETAeff_pc + IdEcs_Seul * (1 - R_fonctecs) * Qp0;
        }

        protected virtual void RendementEnCharge_ECS()
        {
            
        }

        protected void EnergieFournie_ECS()
        {
            m_Qfouact = Math.Min(m_Qreqact, m_Pmax);
            m_Taux_Charge = m_Qfouact / m_Pmax;
        }

        protected void TempsFonctionnement_ECS()
        {
            m_Rat_Fonct_ECS = m_Taux_Charge;
        }


        /// <summary>
        /// Losses during running, derived from effective efficiency and PCSI. Standby losses (Qp0
        /// plus pilot) are added for the idle fraction when IdEcs_Seul is set.
        /// </summary>
        protected void PertesGenerateur_ECS()
        {
            m_Qpx = (100 - m_ETAeff_pc / m_PCSI) * m_Qfouact * m_PCSI / m_ETAeff_pc + m_IdEcs_Seul * (1 - m_Rat_Fonct_ECS) * (m_Qp0 + m_Q_veilleuse);
        }

        /// <summary>
        /// Example: running ratio 0.3, Waux_nom 150, Wveille 10 and IdEcs_Seul 1 give 45 + 7 = 52
        /// W.
        /// </summary>
        protected void ConsommationAuxiliaires_ECS()
        {
            m_Wauxact = m_Rat_Fonct_ECS * m_Waux_nom + m_IdEcs_Seul * (1 - m_Rat_Fonct_ECS) * m_Wveille;
        }

        protected void setGenerateurArret()
        {
            m_Qfouact = 0;
            m_Q_rest = 0;
            m_Taux_Charge = 0;
        }


        /// <summary>
        /// A generator that is permanently connected keeps losing heat while stopped. If it heated
        /// in the previous hour, or availability is below 1, it takes the larger of the current Qp0
        /// and the last running Qp0; otherwise it takes the current Qp0. Pilot losses are added and
        /// all losses count as fuel, with efficiency set to zero.
        /// </summary>
        private void PertesEtConsommationsArret_Chauffage_Raccord_Permanent(double aRat_puiDispo)
        {
            if (m_Id_a_fonctionne_h_1 == E_Mode_Fonctionnement_Combustion.Chauffage || aRat_puiDispo < 1)
            {
                m_Qpx = aRat_puiDispo * Math.Max(m_Qp0, m_Qp0_prev);
            }
            else
            {
                m_Qpx = aRat_puiDispo * m_Qp0;
            }

            m_Qpx += aRat_puiDispo * m_Q_veilleuse;
            m_Qconsact = m_Qpx;
            m_ETAeff_pc = 0;
            Calcul_Wauxact(aRat_puiDispo);
        }

        /// <summary>
        /// An isolated generator loses only residual heat. That is the last running Qp0 after
        /// heating or partial availability, that value times last hour's ECS running ratio after
        /// hot water, and none otherwise. The first condition is tested first, so an ECS hour with
        /// a ratio below 1 uses the heating formula.
        /// </summary>
        private void PertesEtConsommationsArret_Chauffage_Isole_Hydrauliquement(double aRat_puiDispo)
        {
            if (m_Id_a_fonctionne_h_1 == E_Mode_Fonctionnement_Combustion.Chauffage || aRat_puiDispo < 1)
            {
                m_Qpx = aRat_puiDispo * m_Qp0_prev;
            }
            else if (m_Id_a_fonctionne_h_1 == E_Mode_Fonctionnement_Combustion.ECS)
            {
                m_Qpx = m_Rat_Fonct_ECS_h_1 * m_Qp0_prev;
            }
            else
            {
                m_Qpx = 0;
            }

            m_Qpx += aRat_puiDispo * m_Q_veilleuse;
            m_Qconsact = m_Qpx;
            m_ETAeff_pc = 0;
            Calcul_Wauxact(aRat_puiDispo);
        }

        private void Calcul_Wauxact(double aRat_puiDispo)
        {
            m_Wauxact = aRat_puiDispo * m_Wveille;
        }

        /// <summary>
        /// The request is brought to one unit by dividing by Data.Rdim, and
        /// Calcul_Final_Donnees_Sortie multiplies back. Example: Rdim 2 and aQreq 20000 give 10000
        /// per unit.
        /// </summary>
        private void Calcul_Qreqact(double aQreq)
        {
            m_Qreqact = aQreq / Data.Rdim;
        }

        /// <summary>
        /// Stop losses for hot water apply only when IdEcs_Seul is 1. Otherwise, Qpx, fuel and
        /// auxiliaries keep the zeros set by Init_Variables.
        /// </summary>
        protected void PertesEtConsommationsArret_ECS_Raccord_Permanent()
        {
            if (m_IdEcs_Seul == 1)
            {
                if (m_Id_a_fonctionne_h_1 != E_Mode_Fonctionnement_Combustion.Arret)
                {
                    m_Qpx = Math.Max(m_Qp0, m_Qp0_prev);
                }
                else
                {
                    m_Qpx = m_Qp0;
                }

                m_Qpx += m_Q_veilleuse;
                m_Qconsact = m_Qpx;
                m_ETAeff_pc = 0;
                m_Wauxact = m_Wveille;
            }
        }

        /// <summary>
        /// Isolated version: when the previous hour was not Arret, residual losses are last hour's
        /// ECS running ratio times the last running Qp0.
        /// </summary>
        protected void PertesEtConsommationsArret_ECS_Isole_Hydrauliquement()
        {
            if (m_IdEcs_Seul == 1)
            {
                if (m_Id_a_fonctionne_h_1 != E_Mode_Fonctionnement_Combustion.Arret)
                {
                    m_Qpx = m_Rat_Fonct_ECS_h_1 * m_Qp0_prev;
                }
                else
                {
                    m_Qpx = 0;
                }

                m_Qpx += m_Q_veilleuse;

                m_Qconsact = m_Qpx;
                m_ETAeff_pc = 0;
                m_Wauxact = m_Wveille;
            }
        }

        /// <summary>
        /// Scales the per-unit results back to all units. The unmet demand is request minus
        /// delivered, and the efficiency becomes a fraction (93.9 becomes 0.939). The base call
        /// then runs with these values already set.
        /// </summary>
        protected override void Calcul_Final_Donnees_Sortie(double aQreq)
        {
            m_Q_rest = Data.Rdim * (m_Qreqact - m_Qfouact);
            m_Q_cons = m_Qconsact * Data.Rdim;
            m_Waux_Pro = m_Wauxact * Data.Rdim;
            m_Q_fou = m_Qfouact * Data.Rdim;
            m_Eta_eff = m_ETAeff_pc / 100;
            m_Qprelec = m_Qprelec_act * Data.Rdim;

            base.Calcul_Final_Donnees_Sortie(aQreq);
        }

        /// <summary>
        /// The corrected temperature must be set before PertesChargeNulle, which reads it.
        /// </summary>
        protected void Pre_Calculs_Communs_Tous_Postes(double aTheta_aval)
        {
            Temperature_Fonctionnement_Corrige(aTheta_aval);
            PertesChargeNulle();  
        }


        /// <summary>
        /// Qp0_prev is updated only on calls with demand, so stop-loss branches keep the Qp0 from
        /// the last demand.
        /// </summary>
        protected void Post_Calculs_Communs_Tous_Postes(double aQreq)
        {
            FluxThermiques(aQreq);

            if (aQreq > 0)
            {
                m_Qp0_prev = m_Qp0;
            }
        }

        /// <summary>
        /// Only the generator in position 1 contributes heat to the ambient. The recovered fraction
        /// of losses is P_Qp_g_fonc when heating and P_Qp_g otherwise, plus all auxiliary power,
        /// scaled by Rdim.
        /// </summary>
        protected void FluxThermiques(double aQreq)
        {
            if (Pos_Gen == 1)
            {
                if (Id_a_fonctionne == E_Mode_Fonctionnement_Combustion.Chauffage)
                {
                    m_Phi_vc = Data.Rdim * (m_Qpx * m_P_Qp_g_fonc + m_Wauxact);
                }
                else
                {
                    m_Phi_vc = Data.Rdim * (m_Qpx * m_P_Qp_g + m_Wauxact);
                }
            }
            else
                m_Phi_vc = 0;
        }

        /// <summary>
        /// Raises the downstream temperature to the minimum operating value; for example, 35 °C
        /// with a minimum of 45 °C becomes 45 °C. The maximum operating temperature is not applied
        /// here.
        /// </summary>
        protected void Temperature_Fonctionnement_Corrige(double aTheta_aval)
        {
            m_Theta_aval_corr = Math.Max(aTheta_aval, m_Theta_Fonc_Min);
        }

    }
}
