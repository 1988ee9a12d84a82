/*
 * Models a heat-recovery ventilation unit that pairs its extract and supply vent lists with an
 * internal simple exchanger holding the efficiency. The constructor creates the exchanger,
 * registers this unit as its system, and copies the index and efficiency from the input
 * description. Run computes flows for every vent and runs the exchanger. It then writes supply
 * temperature, humidity and density onto the first supply vent and derives the ventilation
 * coefficient H_vent. Interior temperature, authorizations and outlet conditions are read from the
 * first extract vent, so both lists need at least one entry before Run or those members are used.
 */
using System;
using System.Collections.Generic;

using COMETH.Data.Sortie.Ven.Data_Ventilations_Mecaniques;
using RT2012.Extensions;
using RT2012.Extensions.EspaceTampon;

namespace COMETH.Moteur.Ven.Ventilation_Mecanique
{
    internal sealed class COMETH_Echangeur_BBIO : COMETH_Ventilation_Mecanique
    {
        #region Members

        /// <summary>
        /// Ventilation coefficient from the last Run, returned by H_vent; it stays 0 until Run has
        /// completed once.
        /// </summary>
        private double m_H_vent;
        /// <summary>
        /// Internal exchanger that holds the efficiency Epsilon and supplies the post-exchange air
        /// temperature used for the supply stream.
        /// </summary>
        private COMETH_Echangeur_Simple m_Echangeur;
        private List<IMoteur_Ventil_Specifique_Repris> m_Ventil_Specifique_Repris_Collection;
        private List<IMoteur_Ventil_Specifique_Souffle> m_Ventil_Specifique_Soufflage_Collection;

        #endregion

        #region Constructors
        public COMETH_Echangeur_BBIO(NORBEMEX_Echangeur_BBIO anEchangeur_BBIO, COMETH_Data_Sortie_Ventilation_Mecanique aData_Sortie_Ventilation_Mecanique)
            : base(aData_Sortie_Ventilation_Mecanique)
        {
            // The exchanger must exist before Copy runs, because Copy writes its Epsilon; moving
            // Copy above this line would dereference a null field.
            m_Echangeur = new COMETH_Echangeur_Simple();
            m_Echangeur.Set_System(this);
            m_Ventil_Specifique_Repris_Collection = new List<IMoteur_Ventil_Specifique_Repris>();
            m_Ventil_Specifique_Soufflage_Collection = new List<IMoteur_Ventil_Specifique_Souffle>();
            Copy(anEchangeur_BBIO);
        }
        #endregion

        #region Interfaces

        #region IMoteur_Ventilation_Mecanique
        public override double T_air_int_moy
        {
            // Reads only the first extract vent, so an empty list throws
            // ArgumentOutOfRangeException; any other extract vents have no effect here.
            get { return m_Ventil_Specifique_Repris_Collection[0].Temp_Int; }
        }

        public override double T_melange
        {
             // Always reports 0.
             get { return 0; }
        }

        public override int Aut_Ch
        {
            get { return m_Ventil_Specifique_Repris_Collection[0].Aut_Ch_Int; }
        }

        public override int Aut_Fr
        {
            get { return m_Ventil_Specifique_Repris_Collection[0].Aut_Fr_Int; }
        }

        public override int Aut_Fr_pro
        {
            get { throw new NotImplementedException(); }
        }
        public override double Theta_op_act
        {
            get { throw new NotImplementedException(); }
        }

        public override double Theta_op_desact
        {
            get { throw new NotImplementedException(); }
        }

        #endregion

        #region NORBEMEX_Ventilation_Mecanique
        public override double Q_Chaud
        {
            get { return 0; }
        }

        public override double Q_Froid
        {
            get { return 0; }
        }

        public override double T_Extrait
        {
            get { return m_Echangeur.T_Air_Extrait; }
        }

        public override double H_vent
        {
            get { return m_H_vent; }
        }

        public override List<IMoteur_Ventil_Specifique_Repris> Ventil_Specifique_Repris_Collection
        {
            get { return m_Ventil_Specifique_Repris_Collection; }
            set { m_Ventil_Specifique_Repris_Collection = value; }
        }

        public override List<IMoteur_Ventil_Specifique_Souffle> Ventil_Specifique_Soufflage_Collection
        {
            get { return m_Ventil_Specifique_Soufflage_Collection; }
            set { m_Ventil_Specifique_Soufflage_Collection = value; }
        }


        #region IMoteur_Element_Connecte_Espace_Tampon

        public override NORBEMEX_Data_Ventilation_Mecanique Data { get; set; }

        /// <summary>
        /// Always 0; the setter discards the value assigned.
        /// </summary>
        public override int Id_Et
        {
            get
            {
                return 0;
            }

            set
            {
            }
        }

        public override double B2nd
        {
            get { return 0; } // BBIO : les échangeur BBIO n'ont pas de grille 2nd
            set {}
        }
        #endregion

        public override int[] Ivent
        {
            get { throw new NotImplementedException(); }
            set { throw new NotImplementedException(); }
        }

        public override double Qm_Air_Extrait
        {
            get { throw new NotImplementedException(); }
        }

        public override double Q_Chaud_Antigel
        {
            get { throw new NotImplementedException(); }
        }

        public override double Q_Chaud_Humidificateur
        {
            get { throw new NotImplementedException(); }
        }

        public override double Q_Chaud_Prechaud
        {
            get { throw new NotImplementedException(); }
        }
        #endregion

        #endregion

        #region Methods
        #region Méthodes privées
        public void Copy(NORBEMEX_Echangeur_BBIO anEchangeur_BBIO)
        {
            // Stores the source index in the inherited Index and the exchanger efficiency in
            // the simple exchanger.
            Index = anEchangeur_BBIO.Index;
            m_Echangeur.Epsilon = anEchangeur_BBIO.Epsilon;
        }

        private double Calcul_Tsouf()
        {
            // Supply temperature is whatever the exchanger reports as its outlet temperature after
            // its Run_System.
            return (m_Echangeur.T_air_out());
        }

        private double Calcul_Wsouf()
        {
            // Supply humidity is the site climate value taken as it is, with no change from the
            // exchanger.
            double M_souf_pr = Climat.Wesite.Valeur;
            return (M_souf_pr);
        }

        private double Calcul_Rhosouf()
        {
            // Density falls as the exchanger outlet temperature rises; for example 20 gives 350.4
            // / 293 ≈ 1.196.
            double RHO_souf = 350.4 / (273 + m_Echangeur.T_air_out());
            return (RHO_souf);
        }

        #endregion

        #region Méthodes publiques
        public override void Init()
        {
        }

        public override void Run()
        {
            // Called before any per-vent flow is computed.
            Calcul_Rafnoc();

            // Calcul du débit massique spécifique du soufflage et du repris.

            foreach (IMoteur_Ventil_Specifique_Repris aVent_Repris in m_Ventil_Specifique_Repris_Collection)
            {
                aVent_Repris.Calcul_Debits_Volumiques();
                aVent_Repris.Calcul_Massique_Specifique();
            }

            foreach (IMoteur_Ventil_Specifique_Souffle aVent_Souffle in m_Ventil_Specifique_Soufflage_Collection)
            {
                aVent_Souffle.Calcul_Debits_Volumiques();
                aVent_Souffle.Calcul_Massique_Specifique();
            }
            
            // Runs the exchanger after all flows exist; its outlet temperature is read only after
            // this call.
            m_Echangeur.Run_System();
            
            // Only the first supply vent receives the computed conditions; any further supply
            // vents keep their previous values.
            m_Ventil_Specifique_Soufflage_Collection[0].Temp_Souff = Calcul_Tsouf();
            m_Ventil_Specifique_Soufflage_Collection[0].W_Souff = Calcul_Wsouf();
            m_Ventil_Specifique_Soufflage_Collection[0].Rho_Souff = Calcul_Rhosouf();
            // The first supply vent's mass flow is computed a second time, now after its
            // temperature, humidity and density have been assigned.
            m_Ventil_Specifique_Soufflage_Collection[0].Calcul_Massique_Specifique();  // tous les attributs concernant le souffle sont calculés.

            // Abs makes the sign of the condition flow irrelevant; for example Qv_souf_cond = -0.1
            // and Epsilon = 0.8 give 0.1 × 1006 × 0.2 = 20.12, and Epsilon = 1 gives 0.
            m_H_vent = Math.Abs(m_Ventil_Specifique_Soufflage_Collection[0].Qv_souf_cond) * 1006 * (1 - m_Echangeur.Epsilon);
        }

        public override Dictionary<RT_Poste_Conso_Ventil, double> Get_Conso()
        {
            throw new NotImplementedException();
        }

        public override double T_air_in_Prev_Comp()
        {
            return 0;
        }

        public override double T_air_out()
        {
            // Outlet temperature equals the interior temperature of the first extract vent, the
            // same value T_air_int_moy returns.
            return m_Ventil_Specifique_Repris_Collection[0].Temp_Int;
        }

        public override double W_air_out()
        {
            // This returns the extract vent's W_Int as the outlet humidity value.
            return m_Ventil_Specifique_Repris_Collection[0].W_Int;
        }

        public override void Run_System()
        {
            // Only feeds the current outdoor temperature into the exchanger's T_AN; no flows or
            // supply conditions are computed here, unlike Run.
            m_Echangeur.T_AN = Climat.Theta_ext.Valeur;
        }

        public override Dictionary<RT_Poste_Conso_Ventil, double> Calcul_Conso_System()
        {
            return base.Calcul_Conso_System();
        }

        protected override void Transmet_I_rafnoc_Aux_Ventil_Spec()
        { throw new NotImplementedException(); }
        #endregion

        #endregion
    }
}
