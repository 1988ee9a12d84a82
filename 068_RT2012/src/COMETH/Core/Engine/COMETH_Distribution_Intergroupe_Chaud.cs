// Brought from 046_RE2020 (Core/Engine/COMETH_Distribution_Intergroupe_Chaud.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Linq;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using COMETH.Data.Sortie.Dis.Data_Distribution;
namespace COMETH
{
    /// <summary>
    /// Classe pour les distributions intergroupes chaudes
    /// </summary>
    public class COMETH_Distribution_Intergroupe_Chaud : COMETH_Distribution_Intergroupe, IMoteur_Distribution_Intergroupe_Chaud
    {
        /// <summary>
        /// Passes the hot input to the base constructor as a plain intergroup input; the copy and
        /// the choice of energy routine happen there.
        /// </summary>
        public COMETH_Distribution_Intergroupe_Chaud(
            NORBEMEX_Distribution_Intergroupe_Chaud aDist_Primaire_Chaud
            , COMETH_Data_Sortie_Distribution_Intergroupe aData_Sortie_Distribution_Intergroupe
            ) : base((RT2012.Extensions.Distribution_Intergroupe_Chaud.NORBEMEX_Distribution_Intergroupe)aDist_Primaire_Chaud, aData_Sortie_Distribution_Intergroupe)
        { }

        /// <summary>
        /// Builds a hot distribution from a network type and an id alone, through the base
        /// constructor.
        /// </summary>
        public COMETH_Distribution_Intergroupe_Chaud(
            RT_Type_2nd aType_Reseau_Distribution
            , COMETH_Data_Sortie_Distribution_Intergroupe aData_Sortie_Distribution_Intergroupe
            , int anId) : base(aType_Reseau_Distribution, aData_Sortie_Distribution_Intergroupe, anId)
        { }

        /// <summary>
        /// Set to 1 by the hot collection's Init just before Init here.
        /// </summary>
        public int Aut_Ch_Eff { get; set; }
        private COMETH_Gestion_Regulation_Intergroupe_Chaud m_Ges_Reg_Primaire_Chaud;
        /// <summary>
        /// The setter casts to COMETH_Gestion_Regulation_Intergroupe_Chaud, so any other
        /// implementation throws InvalidCastException. It must be set before Init or Run, since
        /// both use it.
        /// </summary>
        public IMoteur_Gestion_Regulation_Intergroupe_Chaud Ges_Reg_Primaire_Chaud { get => this.m_Ges_Reg_Primaire_Chaud; set => this.m_Ges_Reg_Primaire_Chaud= (COMETH_Gestion_Regulation_Intergroupe_Chaud)value; }

        protected override void Calcul_Pertes()
        {
            this.m_Theta_dep = this.m_Ges_Reg_Primaire_Chaud.Theta_Depart;
            this.m_Theta_ret = this.m_Ges_Reg_Primaire_Chaud.Theta_Retour;
            this.m_qv = this.m_Ges_Reg_Primaire_Chaud.qv_eff;
            // Example: departure 70 and return 50 give a mean of 60; against Theta_Vc 20 the first
            // loss uses a gap of 40. Max(0, …) gives zero loss whenever the mean is below the
            // reference.
            this.m_Theta_moy = (this.m_Theta_dep + this.m_Theta_ret) / 2;
            this.m_Theta_Vc = 20;
            this.m_Phi_Pertes_Vc = this.m_Ges_Reg_Primaire_Chaud.Mod_pertes * this.m_Umoyen_Vc_Prim * this.m_Lvc_Prim * System.Math.Max(0, this.m_Theta_moy - this.m_Theta_Vc);
            // Blends the outdoor temperature and Theta_Vc by m_Bprim. With the constructors' B of
            // 1 this is the outdoor temperature; for example, 5 outdoors gives a gap of 55 to a
            // mean of 60.
            this.m_Theta_Hvc = this.m_Bprim * Climat.Theta_ext.Valeur + (1 - this.m_Bprim) * this.m_Theta_Vc;
            this.m_Phi_Pertes_Hvc = this.m_Ges_Reg_Primaire_Chaud.Mod_pertes * this.m_Umoyen_Hvc_Prim * this.m_Lhvc_Prim * this.m_Bprim * System.Math.Max(0, this.m_Theta_moy - this.m_Theta_Hvc);
        }

        protected override void Calcul_Consommation_Auxiliaire()
        {
            // Sets m_Waux before the base method uses it for Phi_Aux_Vc.
            this.m_Waux = this.m_Ges_Reg_Primaire_Chaud.Mod_circ * this.m_Pcirc_Prim;
            base.Calcul_Consommation_Auxiliaire();
        }
        protected override void Calcul_Besoin_Energie()
        {
            // Need is the regulator's demand plus both losses.
            this.m_Phi_Sys_Prim = this.m_Ges_Reg_Primaire_Chaud.Phi_ds_req + this.m_Phi_Pertes_Vc + this.m_Phi_Pertes_Hvc;
        }
        protected override void Calcul_Energies_Pertes_Avec_Reseau()
        {
            base.Calcul_Energies_Pertes_Avec_Reseau();
        }
        protected override void Calcul_Energies_Pertes_Sans_Reseau()
        {
            // With no network the need is the demand alone; the base call then clears the loss and
            // auxiliary terms.
            this.m_Phi_Sys_Prim = this.m_Ges_Reg_Primaire_Chaud.Phi_ds_req;
            base.Calcul_Energies_Pertes_Sans_Reseau();
        }
        public override void Init()
        {
            // The regulator is initialized before the network step is chosen. The choice follows
            // the same rule as the base constructor: fictitious or everything else.
            this.m_Ges_Reg_Primaire_Chaud.Init();
            switch (this.m_Type_Prim)
            {
                case RT_Type_2nd.Reseau_Distribution_Fictif:
                    m_Calcul_Reseau = m_Ges_Reg_Primaire_Chaud.Calcul_Reseau_Fictif;
                    break;
                default:
                    m_Calcul_Reseau = m_Ges_Reg_Primaire_Chaud.Calcul_Reseau_Hydraulique;
                    break;
            }
        }

        protected override void Injecte_Data_Sortie(object sender, EventArgs e)
        {
            base.Injecte_Data_Sortie(sender, e);
            var lHeureActuelle = this.Cadenceur.T_Simul.Valeur;
            // RE2020-only part left out: the outputs O_Theta_Depart, O_Theta_Retour, absent from 068's COMETH_Data_Sortie_Distribution_Intergroupe.
        }
    }
}
