/*
 * Holds the input data of one heating-side distribution network fed by an air-handling unit (CTA).
 * It has three yes/no flags for connection to a heating or preheat coil, a frost-protection device
 * and a humidifier. It also holds the network's temperature management and flow regulation modes,
 * design temperatures, nominal flow, linear loss coefficients inside and outside the heated
 * volume, and pump regulation and power. Every property is a plain get/set over its own private
 * field, so values are stored exactly as assigned with no range check. The RentaRo attributes only
 * attach a title, unit, Value text and Min to each property, and nothing in the class reads them.
 */
namespace RE2020.Entree.Dis
{
    using RentaRo;
    using RentaRo.Entities;
    using RE2020.Extensions;
    using RE2020.Extensions.Enums;
    using RE2020.Processors.Services;
    using System.Runtime.InteropServices;
    using System.Runtime.Serialization;

    /// <summary>
    /// AutoDual generates a COM class interface exposing all public members, and the ProgId lets
    /// COM clients create the class by that string name.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Dis.RT_Data_Distribution_CTA_Chaud")]
    public class RT_Data_Distribution_CTA_Chaud : RT_Data_Distribution_CTA
    {
        #region RT_Data_Distribution_CTA_Chaud Fields/Properties
        /// <summary>
        /// No initializer, so until set the field holds its type's default value; the attribute's
        /// Value text is not applied here.
        /// </summary>
        private RT_Oui_Non mIs_Prechaud;
        /// <summary>
        /// The group attribute sits only on the first property of each block, and the properties
        /// that follow carry no group of their own.
        /// </summary>
        [RentaRo_Group("Indicateur de connexion avec une centrale de traitement d'air")]
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Distribution connectée à une batterie de chauffage ou de préchauffage", Value = "0")]
        public RT_Oui_Non Is_Prechaud
        {
            get { return mIs_Prechaud; }
            set { mIs_Prechaud = value; }
        }

        private RT_Oui_Non mIs_Antigel;
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Distribution connectée à une sécurité antigel", Value = "0")]
        public RT_Oui_Non Is_Antigel
        {
            get { return mIs_Antigel; }
            set { mIs_Antigel = value; }
        }
        private RT_Oui_Non mIs_ChaudHR;
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Distribution connectée à un humidificateur", Value = "0")]
        public RT_Oui_Non Is_ChaudHR
        {
            get { return mIs_ChaudHR; }
            set { mIs_ChaudHR = value; }
        }
        #endregion RT Data Distribution CTA Chaud Fields/Properties

        #region Gestion réseau chaud
        /// <summary>
        /// Starts at the type's default value, which the code does not tie to the Value = "1" in
        /// the attribute below, so set it explicitly when that value is wanted.
        /// </summary>
        private E_Gest_2nd_Ch mGest_2nd_Ch;
        [RentaRo_Group("Paramètres du reseau en chaud")]
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Mode de gestion de la température de départ du réseau de CTA", Value = "1")]
        public E_Gest_2nd_Ch Gest_2nd_Ch
        {
            get => mGest_2nd_Ch;
            set => mGest_2nd_Ch = value;
        }
        private Extensions.Enums.E_Mode_Reg_Debit_CTA mMode_Reg_Debit_Ch;
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Mode de régulation de fonctionnement", Value = "1")]
        public Extensions.Enums.E_Mode_Reg_Debit_CTA Mode_Reg_Debit_Ch
        {
            get => mMode_Reg_Debit_Ch;
            set => mMode_Reg_Debit_Ch = value;
        }
        /// <summary>
        /// Per the titles, this one serves constant-supply-temperature regulation and
        /// Theta_Ret_Dim_Ch serves constant-return-temperature regulation; the class stores both
        /// regardless and never checks which mode Gest_2nd_Ch selects.
        /// </summary>
        private double mTheta_Dep_Dim_Ch = 0;
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Température de départ de dimensionnement en chauffage, pour une régulation à température de départ constante", Unit = "°C", Value = "0")]
        public double Theta_Dep_Dim_Ch
        {
            get => mTheta_Dep_Dim_Ch;
            set => mTheta_Dep_Dim_Ch = value;
        }

        private double mTheta_Ret_Dim_Ch = 0;
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Température de départ de dimensionnement en chauffage, pour une régulation à température de retour constante", Unit = "°C", Value = "0")]
        public double Theta_Ret_Dim_Ch
        {
            get => mTheta_Ret_Dim_Ch;
            set => mTheta_Ret_Dim_Ch = value;
        }
        private double mDelta_Theta_Em_Dim_Ch = 0;
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Différence nominale de température dans le réseau de distribution de CTA entre départ et retour, liée au dimensionnement en chauffage", Unit = "°C", Value = "0")]
        public double Delta_Theta_Em_Dim_Ch
        {
            get => mDelta_Theta_Em_Dim_Ch;
            set => mDelta_Theta_Em_Dim_Ch = value;
        }
        /// <summary>
        /// Unlike the loss coefficients and pump power, the nominal flow has no Min in its
        /// attribute, and the setter does not reject zero or negative values either.
        /// </summary>
        private double mQnom_Ch = 0;
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Débit volumique nominal dans le réseau de CTA en chauffage", Unit = "m3/h", Value = "0")]
        public double Qnom_Ch
        {
            get => mQnom_Ch;
            set => mQnom_Ch = value;
        }
        /// <summary>
        /// Loss per metre of pipe and per kelvin, hence W/(m.K); a separate coefficient below
        /// covers the part of the network outside the heated volume.
        /// </summary>
        private double mUmoyen_Vc_Ch = 0;
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau pour le chauffage, sur sa fraction en volume chauffé", Unit = "W/(m.k)", Value = "0", Min = "0")]
        public double Umoyen_Vc_Ch
        {
            get => mUmoyen_Vc_Ch;
            set => mUmoyen_Vc_Ch = value;
        }
        private double mUmoyen_Hvc_Ch = 0;
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau pour le chauffage, sur sa fraction hors volume chauffé", Unit = "W/(m.k)", Value = "0", Min = "0")]
        public double Umoyen_Hvc_Ch
        {
            get => mUmoyen_Hvc_Ch;
            set => mUmoyen_Hvc_Ch = value;
        }
        private E_Gest_Circ_2nd mGest_Circ_2nd_Ch;
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Mode de régulation du circulateur du réseau de CTA en chauffage", Value = "0")]
        public E_Gest_Circ_2nd Gest_Circ_2nd_Ch
        {
            get => mGest_Circ_2nd_Ch;
            set => mGest_Circ_2nd_Ch = value;
        }
        private double mPcirculateur_Ch = 0;
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Puissance du circulateur du réseau de CTA en chauffage", Unit = "W", Value = "0", Min = "0")]
        public double Pcirculateur_Ch
        {
            get => mPcirculateur_Ch;
            set => mPcirculateur_Ch = value;
        }
        #endregion Gestion réseau chaud

        #region Constructors/Destructors
        /// <summary>
        /// Does no work, so every field keeps its initializer (0 for the doubles) or its type's
        /// default.
        /// </summary>
        public RT_Data_Distribution_CTA_Chaud()
        {
        }

        ~RT_Data_Distribution_CTA_Chaud()
        {
        }
        #endregion Constructors/Destructors
    }
}
