// Brought from 046_RE2020 (Core/Engine/COMETH_Distribution_Intergroupe_Froid.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Linq;
using COMETH.Data.Sortie.Dis.Data_Distribution;
namespace COMETH
{
    /// <summary>
    /// Classe pour les distributions intergroupes froids
    /// </summary>
    public class COMETH_Distribution_Intergroupe_Froid : COMETH_Distribution_Intergroupe
    {
        /// <summary>
        /// Builds the cooling network from its cooling data object and the shared output object,
        /// both passed to the base class.
        /// </summary>
        public COMETH_Distribution_Intergroupe_Froid(
            COMETH_Data_Distribution_Intergroupe_Froid aDist_Primaire_Froid
            , COMETH_Data_Sortie_Distribution_Intergroupe aData_Sortie_Distribution_Intergroupe
            ) : base(aDist_Primaire_Froid, aData_Sortie_Distribution_Intergroupe)
        { }

        /// <summary>
        /// Builds the cooling network from a network type and an id, and marks its primary function
        /// as an intergroup cooling network.
        /// </summary>
        public COMETH_Distribution_Intergroupe_Froid(
            RT_Type_2nd aType_Reseau_Distribution
            , COMETH_Data_Sortie_Distribution_Intergroupe aData_Sortie_Distribution_Intergroupe
            , int anId
            ) : base(aType_Reseau_Distribution, aData_Sortie_Distribution_Intergroupe, anId)
        {
            m_Fonction_Prim = E_Fonction_Prim.Reseau_Intergroupe_Froid;
        }

        /// <summary>
        /// Regulation object that supplies temperatures, flow, demand and modulation factors. It
        /// must be assigned before Init, which calls it directly.
        /// </summary>
        private COMETH_Gestion_Regulation_Intergroupe_Froid m_Ges_Reg_Primaire_Froid;
        public COMETH_Gestion_Regulation_Intergroupe_Froid Ges_Reg_Primaire_Froid { get => this.m_Ges_Reg_Primaire_Froid; set => this.m_Ges_Reg_Primaire_Froid= value; }

        public override void Init()
        {
            this.m_Ges_Reg_Primaire_Froid.Init();
            // A fictive network type uses the regulation's fictive calculation, and every other
            // type uses the hydraulic one.
            switch (this.m_Type_Prim)
            {
                case RT_Type_2nd.Reseau_Distribution_Fictif:
                    m_Calcul_Reseau = m_Ges_Reg_Primaire_Froid.Calcul_Reseau_Fictif;
                    break;
                default:
                    m_Calcul_Reseau = m_Ges_Reg_Primaire_Froid.Calcul_Reseau_Hydraulique;
                    break;
            }

        }
        protected override void Calcul_Pertes()
        {
            this.m_Theta_dep = this.m_Ges_Reg_Primaire_Froid.Theta_Depart;
            this.m_Theta_ret = this.m_Ges_Reg_Primaire_Froid.Theta_Retour;
            this.m_qv = this.m_Ges_Reg_Primaire_Froid.qv_eff;
            // Mean water temperature. For example, a start temperature of 7 and a return of 12
            // give 9.5.
            this.m_Theta_moy = (this.m_Theta_dep + this.m_Theta_ret) / 2;
            // Surrounding temperature for the heated-volume part is fixed at 20.
            this.m_Theta_Vc = 20;
            // Min(0, …) keeps only the case where the water is colder than its surroundings. A
            // mean of 9.5 gives -10.5 times the loss factors, while any mean above 20 gives zero
            // loss.
            this.m_Phi_Pertes_Vc = this.m_Ges_Reg_Primaire_Froid.Mod_pertes * this.m_Umoyen_Vc_Prim * this.m_Lvc_Prim * System.Math.Min(0, this.m_Theta_moy - this.m_Theta_Vc);
            // Unheated-volume temperature blended between outdoor air and 20 by Bprim. For
            // example, Bprim 0.5 and an outdoor temperature of 30 give 25.
            this.m_Theta_Hvc = this.m_Bprim * Climat.Theta_ext.Valeur + (1 - this.m_Bprim) * this.m_Theta_Vc;
            this.m_Phi_Pertes_Hvc = this.m_Ges_Reg_Primaire_Froid.Mod_pertes * this.m_Umoyen_Hvc_Prim * this.m_Lhvc_Prim * this.m_Bprim * System.Math.Min(0, this.m_Theta_moy - this.m_Theta_Hvc);
        }

        protected override void Calcul_Consommation_Auxiliaire()
        {
            // Set before the base call so the base computation works from this cooling-specific
            // value.
            this.m_Waux = this.m_Ges_Reg_Primaire_Froid.Mod_circ * this.m_Pcirc_Prim;
            base.Calcul_Consommation_Auxiliaire();
        }
        protected override void Calcul_Besoin_Energie()
        {
            // Both loss terms are zero or negative, so they can only lower the primary need below
            // the regulation's requested demand.
            this.m_Phi_Sys_Prim = this.m_Ges_Reg_Primaire_Froid.Phi_ds_req + this.m_Phi_Pertes_Vc + this.m_Phi_Pertes_Hvc;
        }
        protected override void Calcul_Energies_Pertes_Avec_Reseau()
        {
            base.Calcul_Energies_Pertes_Avec_Reseau();
        }
        protected override void Calcul_Energies_Pertes_Sans_Reseau()
        {
            // Without a network, the need is the requested demand alone, with no losses, set
            // before the base processing runs.
            this.m_Phi_Sys_Prim = this.m_Ges_Reg_Primaire_Froid.Phi_ds_req;
            base.Calcul_Energies_Pertes_Sans_Reseau();
        }

        protected override void Injecte_Data_Sortie(object sender, EventArgs e)
        {
            // Base outputs are written first.
            base.Injecte_Data_Sortie(sender, e);
            var lHeureActuelle = this.Cadenceur.T_Simul.Valeur;
            // RE2020-only part left out: the outputs O_Theta_Depart, O_Theta_Retour, absent from 068's COMETH_Data_Sortie_Distribution_Intergroupe.
        }
    }
}
