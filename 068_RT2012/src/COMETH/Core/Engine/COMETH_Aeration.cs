// Brought from 046_RE2020 (Core/Engine/COMETH_Aeration.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Xml.Serialization;
using RT2012.Extensions.EspaceTampon;


namespace COMETH
{
    /// <summary>
    /// Aeration air supply for one ventilated path. It sets supply temperature, humidity and
    /// density on the blown-air object and interior conditions on the extracted-air object. The
    /// fresh-air temperature comes either from the outdoor air or from a buffer space.
    /// </summary>
    [Serializable()]
    public class COMETH_Aeration : COMETH_Objet
    {
        #region PropertyFields
        private int m_Id_Et;
        #endregion
        #region Properties
        public int Id_Et
        {
            get { return m_Id_Et; }
            set { m_Id_Et = value; }
        }
        #endregion
        #region Fields
        protected double m_T_AN;

        protected double m_T_air_souf;

        protected double m_W_air_souf;

        private double m_Rho_air_souf;
        /// <summary>
        /// Optional. Once set through the Espace_Tampon property, the fresh-air temperature is
        /// taken from this space instead of the outdoor climate.
        /// </summary>
        private IMoteur_Espace_Tampon m_Espace_Tampon;
        private COMETH_Ventil_Specifique_Souffle_Aeration m_Ventil_Specifique_Souffle;
        private COMETH_Ventil_Specifique_Repris_Aeration m_Ventil_Specifique_Repris;
        /// <summary>
        /// Chooses where the fresh-air temperature comes from. It starts on Calcul_T_Air_Ext and is
        /// switched by the Espace_Tampon setter; nothing in this class switches it back.
        /// </summary>
        private D_Temp_AN D_Calcul_Air_Neuf;


        #endregion Fields

        #region Constructors

        public COMETH_Aeration(NORBEMEX_Aeration aAeration)
        {
            Copy(aAeration);
            D_Calcul_Air_Neuf = Calcul_T_Air_Ext;
        }

        #endregion Constructors

        #region Methods

        public void Copy(NORBEMEX_Aeration aAeration)
        {
            // Copies the input's Index into gh and keeps its Espace_Tampon_Id. The buffer-space
            // object itself is assigned later through Espace_Tampon.
            gh = aAeration.Index;
            m_Id_Et = aAeration.Espace_Tampon_Id;
        }

        /// <summary>
        /// Both Ventil_Specifique_Souffle and Ventil_Specifique_Repris must be assigned beforehand,
        /// since they are used without a null check. Temperature is computed before density because
        /// Calcul_Rhosouf reads m_T_AN, which Calcul_Temperatures updates through the delegate.
        /// </summary>
        public void Run(double aTemp_int, double aW_int, double aRho_int)
        {
            m_Ventil_Specifique_Souffle.Calcul_Debits_Volumiques();
            m_Ventil_Specifique_Repris.Calcul_Debits_Volumiques();
            m_Ventil_Specifique_Souffle.Temp_Souff = Calcul_Temperatures();
            m_Ventil_Specifique_Souffle.W_Souff = Calcul_Humidite();
            m_Ventil_Specifique_Souffle.Rho_Souff = Calcul_Rhosouf();

            m_Ventil_Specifique_Repris.Temp_Int = aTemp_int;
            m_Ventil_Specifique_Repris.W_Int = aW_int;
            m_Ventil_Specifique_Repris.Rho_Int = aRho_int;

            // The exchange type is set to Aeration on both sides just before
            // Calcul_Massique_Specifique runs on each of them.
            m_Ventil_Specifique_Souffle.Set_Type_Echange_Air(E_Type_Echange_Air.Aeration);
            m_Ventil_Specifique_Repris.Set_Type_Echange_Air(E_Type_Echange_Air.Aeration);
            m_Ventil_Specifique_Souffle.Calcul_Massique_Specifique();
            m_Ventil_Specifique_Repris.Calcul_Massique_Specifique();
        }

        private double Calcul_Temperatures()
        {
            m_T_air_souf = D_Calcul_Air_Neuf();
            return m_T_air_souf;
        }

        private double Calcul_T_Air_Ext()
        {
            m_T_AN = Climat.Theta_ext.Valeur;
            return m_T_AN;
        }

        private double Calcul_T_Air_Espace_Tampon()
        {
            m_T_AN = m_Espace_Tampon.Theta;
            return m_T_AN;
        }

        private double Calcul_Humidite()
        {
            // Humidity is always the site's outdoor value Wesite, even when the temperature comes
            // from a buffer space.
            m_W_air_souf = Climat.Wesite.Valeur;
            return m_W_air_souf;
        }

        private double Calcul_Rhosouf()
        {
            // Worked example: T_AN = 20 gives 350.4 / 293 ≈ 1.196, and T_AN = 0 gives 350.4 / 273
            // ≈ 1.284.
            m_Rho_air_souf = 350.4 / (273 + m_T_AN);
            return m_Rho_air_souf;
        }

        #region Properties

        public double T_AN
        {
            get { return m_T_AN; }
        }

        public double T_air_souf
        {
            get { return m_T_air_souf; }
        }

        public double W_air_souf
        {
            get { return m_W_air_souf; }
        }

        public double Rho_air_souf
        {
            get { return m_Rho_air_souf; }
        }

        public IMoteur_Espace_Tampon Espace_Tampon
        {
            get { return m_Espace_Tampon; }
            // Switches the delegate before storing the space, so every later Run reads
            // m_Espace_Tampon.Theta.
            set
            {
                D_Calcul_Air_Neuf = Calcul_T_Air_Espace_Tampon;
                m_Espace_Tampon = value;
            }
        }

        public COMETH_Ventil_Specifique_Souffle_Aeration Ventil_Specifique_Souffle
        {
            get { return m_Ventil_Specifique_Souffle; }
            set { m_Ventil_Specifique_Souffle = value; }
        }

        public COMETH_Ventil_Specifique_Repris_Aeration Ventil_Specifique_Repris
        {
            get { return m_Ventil_Specifique_Repris; }
            set { m_Ventil_Specifique_Repris = value; }
        }

        #endregion Properties
        #endregion Methods
        #region delegate
        private delegate double D_Temp_AN();
        #endregion
    }
}
