// Brought from 046_RE2020 (Core/Engine/COMETH_Distribution_Intergroupe.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using COMETH.Data.Sortie.Dis.Data_Distribution;
using RT2012.Extensions.EspaceTampon;
using RT2012.Extensions.Distribution_Intergroupe;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
namespace COMETH
{
    /// <summary>
    /// Classe abstraite pour les distributions intergroupes
    /// </summary>
    public abstract class COMETH_Distribution_Intergroupe : COMETH_Objet, IMoteur_Distribution_Intergroupe, IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        protected double m_Lvc_Prim;
        public double Lvc_Prim { get => this.m_Lvc_Prim; set => this.m_Lvc_Prim= value; }
        protected double m_Lhvc_Prim;
        public double Lhvc_Prim { get => this.m_Lhvc_Prim; set => this.m_Lhvc_Prim= value; }
        protected double m_Bprim;
        /// <summary>
        /// B2nd reads and writes m_Bprim. Both constructors set it to 1 after their other setup.
        /// </summary>
        public double B2nd { get => this.m_Bprim; set => this.m_Bprim= value; }
        protected RT_Type_2nd m_Type_Prim;
        public RT_Type_2nd Type_Prim { get => this.m_Type_Prim; set => this.m_Type_Prim= value; }
        protected E_Fonction_Prim m_Fonction_Prim;
        public E_Fonction_Prim Fonction_Prim { get=> this.m_Fonction_Prim; set=> this.m_Fonction_Prim= value; }
        protected double m_Pcirc_Prim;
        public double Pcirc_Prim { get => this.m_Pcirc_Prim; set => this.m_Pcirc_Prim= value; }
        protected double m_Umoyen_Vc_Prim;
        public double Umoyen_Vc_Prim { get => this.m_Umoyen_Vc_Prim; set => this.m_Umoyen_Vc_Prim= value; }
        protected double m_Umoyen_Hvc_Prim;
        public double Umoyen_Hvc_Prim { get => this.m_Umoyen_Hvc_Prim; set => this.m_Umoyen_Hvc_Prim= value; }
        /// <summary>
        /// Multiplied by m_Waux in Calcul_Consommation_Auxiliaire to give Phi_Aux_Vc.
        /// </summary>
        private double m_Pcirc_Vc;
        public double Pcirc_Vc { get => this.m_Pcirc_Vc; set => this.m_Pcirc_Vc= value; }

        /// <summary>
        /// Group indexes this distribution serves; the hot collection loops over it to give each
        /// group its share of the results.
        /// </summary>
        protected List<int> m_List_Gr = new List<int> { };

        public List<int> List_Gr { get => this.m_List_Gr; set => this.m_List_Gr= value; }

        private int m_Id_Et;
        public int Id_Et { get => this.m_Id_Et; set => this.m_Id_Et= value; }

        protected Dictionary<int, double> m_Phi_pertes_vc_prim = new Dictionary<int, double>(0);

        protected Dictionary<int, double> m_Phi_circ_prim_amb = new Dictionary<int, double>(0);

        protected Dictionary<int, double> m_Waux_prim = new Dictionary<int, double>(0);

        /// <summary>
        /// Second loss term. Only subclasses compute it; the hot subclass adds it into
        /// Phi_Sys_Prim.
        /// </summary>
        protected double m_Phi_Pertes_Hvc;


        /// <summary>
        /// Reference temperatures for the two loss terms. The hot subclass fills them in
        /// Calcul_Pertes.
        /// </summary>
        protected double m_Theta_Vc;
        protected double m_Theta_Hvc;

        /// <summary>
        /// Copy runs first because the switch reads m_Type_Prim, which Copy sets. The fictitious
        /// network type selects the no-network energy routine, and every other type selects the
        /// network one. The hourly output hook is subscribed here, so each instance is called at
        /// every hour end.
        /// </summary>
        protected COMETH_Distribution_Intergroupe(NORBEMEX_Distribution_Intergroupe aDist_Primaire, COMETH_Data_Sortie_Distribution_Intergroupe aData_Sortie_Distribution_Intergroupe)
        {
            this.Copy(aDist_Primaire);
            switch (this.m_Type_Prim)
            {
                case RT_Type_2nd.Reseau_Distribution_Fictif:
                    this.m_Calcul_Energies_Pertes = this.Calcul_Energies_Pertes_Sans_Reseau;
                    break;
                default:
                    this.m_Calcul_Energies_Pertes = this.Calcul_Energies_Pertes_Avec_Reseau;
                    break;

            }
            this.m_Bprim = 1;
            this.Cadenceur.OnEndHour += this.Injecte_Data_Sortie;
            this.m_Data_Sortie_Distribution_Intergroupe = aData_Sortie_Distribution_Intergroupe;
        }

        /// <summary>
        /// Takes no lengths, powers or U values from input; they all start at zero. Only the
        /// fictitious and hydraulic types assign an energy routine here.
        /// </summary>
        protected COMETH_Distribution_Intergroupe(RT_Type_2nd aType_Reseau_Distribution, COMETH_Data_Sortie_Distribution_Intergroupe aData_Sortie_Distribution_Intergroupe, int anId)
        {
            switch (aType_Reseau_Distribution)
            {
                case RT_Type_2nd.Reseau_Distribution_Fictif:
                    this.m_Type_Prim = RT_Type_2nd.Reseau_Distribution_Fictif;
                    this.m_Calcul_Energies_Pertes = this.Calcul_Energies_Pertes_Sans_Reseau;
                    break;
                case RT_Type_2nd.Reseau_Distribution_Hydraulique:
                    this.m_Type_Prim = RT_Type_2nd.Reseau_Distribution_Hydraulique;
                    this.m_Calcul_Energies_Pertes = this.Calcul_Energies_Pertes_Avec_Reseau;
                    break;
            }

            this.m_Lvc_Prim = 0;
            this.m_Lhvc_Prim = 0;
            this.m_Pcirc_Prim = 0;
            this.m_Umoyen_Vc_Prim = 0;
            this.m_Umoyen_Hvc_Prim = 0;
            this.m_Bprim= 0;
            this.m_Pcirc_Vc = 0;

            this.gh = anId;
            this.m_Bprim = 1;

            this.Cadenceur.OnEndHour += this.Injecte_Data_Sortie;
            this.m_Data_Sortie_Distribution_Intergroupe = aData_Sortie_Distribution_Intergroupe;
        }
        /// <summary>
        /// One time step: the internal reset hook, then the network step, then losses and energy.
        /// m_Calcul_Reseau is assigned in a subclass Init, so Init must be called before the first
        /// Run. The losses step reads regulator values after the network step has run.
        /// </summary>
        public void Run()
        {
            this.Init_Variables_Internes();
            this.m_Calcul_Reseau();
            this.m_Calcul_Energies_Pertes();
        }

        protected double m_Theta_moy;
        public double Theta_moy { get =>this.m_Theta_moy; }
        protected double m_Theta_ret;
        public double Theta_ret { get =>this.m_Theta_ret; }
        protected double m_Theta_dep;
        public double Theta_dep { get=>this.m_Theta_dep; }
        protected double m_qv;
        public double qv { get=>this.m_qv; }
        protected double m_Phi_Sys_Prim;
        public double Phi_Sys_Prim { get=>this.m_Phi_Sys_Prim; }
        protected double m_Waux;
        public double Waux { get=>this.m_Waux; }
        protected double m_Phi_Aux_Vc;
        public double Phi_Aux_Vc { get=>this.m_Phi_Aux_Vc; }
        protected double m_Phi_Pertes_Vc;
        public double Phi_Pertes_Vc { get=>this.m_Phi_Pertes_Vc; }

        protected COMETH_Data_Sortie_Distribution_Intergroupe m_Data_Sortie_Distribution_Intergroupe;
        public COMETH_Data_Sortie_Distribution_Intergroupe Data_Sortie_Distribution_Intergroupe { get => this.m_Data_Sortie_Distribution_Intergroupe; set => this.m_Data_Sortie_Distribution_Intergroupe= value; }

        /// <summary>
        /// Chosen by the constructors from the network type.
        /// </summary>
        public DCalcul_Energies_Pertes m_Calcul_Energies_Pertes;
        /// <summary>
        /// Assigned by the subclass Init and invoked by Run.
        /// </summary>
        public DCalcul_Reseau m_Calcul_Reseau;
        protected abstract void Calcul_Pertes();

        /// <summary>
        /// Empty hook called at the start of each Run.
        /// </summary>
        internal virtual void Init_Variables_Internes()
        {

        }
        public virtual void Init()
        {
        }
        /// <summary>
        /// Copies the input's parameters. B and the output record are set by the constructor
        /// afterwards.
        /// </summary>
        private void Copy(NORBEMEX_Distribution_Intergroupe aDist_Primaire)
        {
            this.m_Fonction_Prim = aDist_Primaire.Fonction_Prim;
            this.m_Type_Prim = aDist_Primaire.Type_Prim;
            this.m_Lvc_Prim = aDist_Primaire.Lvc_Prim;
            this.m_Lhvc_Prim = aDist_Primaire.Lhvc_Prim;
            this.m_Pcirc_Prim = aDist_Primaire.Pcirc_Prim;
            this.m_Umoyen_Vc_Prim = aDist_Primaire.Umoyen_Vc_Prim;
            this.m_Umoyen_Hvc_Prim = aDist_Primaire.Umoyen_Hvc_Prim;
            this.m_Id_Et = aDist_Primaire.Id_Et;
            this.m_Pcirc_Vc = aDist_Primaire.Pcirc_Vc;
            this.gh = aDist_Primaire.Index;
        }

        protected abstract void Calcul_Besoin_Energie();
        /// <summary>
        /// Phi_Aux_Vc = Waux × Pcirc_Vc; for example, 100 and 0.25 give 25. It reads m_Waux, so an
        /// override must set m_Waux before calling this.
        /// </summary>
        protected virtual void Calcul_Consommation_Auxiliaire()
        {
            this.m_Phi_Aux_Vc = this.m_Waux * this.m_Pcirc_Vc;
        }
        /// <summary>
        /// The order matters: losses first, then auxiliary use, then need, because the hot
        /// subclass's need adds the losses just computed.
        /// </summary>
        protected virtual void Calcul_Energies_Pertes_Avec_Reseau()
        {
            this.Calcul_Pertes();
            this.Calcul_Consommation_Auxiliaire();
            this.Calcul_Besoin_Energie();
        }
        /// <summary>
        /// With no network there is no loss and no circulator use; subclasses set the need
        /// themselves.
        /// </summary>
        protected virtual void Calcul_Energies_Pertes_Sans_Reseau()
        {
            this.m_Phi_Aux_Vc = 0;
            this.m_Phi_Pertes_Vc = 0;
            this.m_Waux = 0;
        }
        /// <summary>
        /// Hourly hook subscribed by both constructors; it reads the current simulation hour from
        /// Cadenceur.
        /// </summary>
        protected virtual void Injecte_Data_Sortie(object sender, EventArgs e)
        {
            var lHeureActuelle = this.Cadenceur.T_Simul.Valeur;
            // RE2020-only part left out: the outputs O_Phi_Pertes_Hvc, O_Phi_Pertes_Vc, O_Waux, absent from 068's COMETH_Data_Sortie_Distribution_Intergroupe.
        }
    }
}
