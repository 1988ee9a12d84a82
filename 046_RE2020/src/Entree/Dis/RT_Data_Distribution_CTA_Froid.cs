/*
 * Holds the input data of one cooling-side distribution network fed by an air-handling unit: the
 * cooling-system management and flow regulation modes, design temperature difference, nominal
 * flow, design supply and return temperatures, linear loss coefficients inside and outside the
 * heated volume, and pump regulation and power. It mirrors the heating class's network block with
 * _Fr names and separate fields, but has no connection flags. Each property is a plain get/set
 * over its own private field with no range check, and the RentaRo attributes only attach
 * descriptive metadata.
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
    using System.Xml.Linq;

    /// <summary>
    /// Exposed to COM under its ProgId, like its heating counterpart.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Dis.RT_Data_Distribution_CTA_Froid")]
    public class RT_Data_Distribution_CTA_Froid : RT_Data_Distribution_CTA
    {
        #region Gestion réseau froid
        /// <summary>
        /// No initializer, so it starts at the type's default; here the attribute's Value is "0",
        /// whereas the flow regulation mode below declares "1".
        /// </summary>
        private E_Gest_2nd_Fr mGest_2nd_Fr;
        [RentaRo_Group("Paramètres du reseau en froid")]
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Mode de gestion du système de refroidissement", Value = "0")]
        public E_Gest_2nd_Fr Gest_2nd_Fr
        {
            get => mGest_2nd_Fr;
            set => mGest_2nd_Fr = value;
        }
        /// <summary>
        /// Uses the same E_Mode_Reg_Debit_CTA type as the heating class, fully qualified through
        /// Extensions.Enums, and starts at that type's default rather than the attribute's Value =
        /// "1".
        /// </summary>
        private Extensions.Enums.E_Mode_Reg_Debit_CTA mMode_Reg_Debit_Fr;
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Mode de régulation de fonctionnement", Value = "1")]
        public Extensions.Enums.E_Mode_Reg_Debit_CTA Mode_Reg_Debit_Fr
        {
            get => mMode_Reg_Debit_Fr;
            set => mMode_Reg_Debit_Fr = value;
        }
        private double mDelta_Theta_Em_Dim_Fr = 0;
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Différence nominale de température dans le réseau de distribution de CTA entre départ et retour, liée au dimensionnement en refroidissement", Unit = "°C", Value = "0")]
        public double Delta_Theta_Em_Dim_Fr
        {
            get => mDelta_Theta_Em_Dim_Fr;
            set => mDelta_Theta_Em_Dim_Fr = value;
        }
        private double mQnom_Fr = 0;
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Débit volumique nominal dans le réseau de CTA en refroidissement", Unit = "m3/h", Value = "0")]
        public double Qnom_Fr
        {
            get => mQnom_Fr;
            set => mQnom_Fr = value;
        }
        /// <summary>
        /// Design supply temperature for constant-supply regulation, paired with Theta_Ret_Dim_Fr
        /// for constant-return regulation; both are stored whatever Gest_2nd_Fr holds.
        /// </summary>
        private double mTheta_Dep_Dim_Fr = 0;
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Température de départ de dimensionnement en refroidissement, pour une régulation à température de départ constante", Unit = "°C", Value = "0")]
        public double Theta_Dep_Dim_Fr
        {
            get => mTheta_Dep_Dim_Fr;
            set => mTheta_Dep_Dim_Fr = value;
        }

        private double mTheta_Ret_Dim_Fr = 0;
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Température de départ de dimensionnement en refroidissement, pour une régulation à température de retour constante", Unit = "°C", Value = "0")]
        public double Theta_Ret_Dim_Fr
        {
            get => mTheta_Ret_Dim_Fr;
            set => mTheta_Ret_Dim_Fr = value;
        }
        private double mUmoyen_Vc_Fr = 0;
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau pour le refroidissement, sur sa fraction en volume chauffé", Unit = "W/(m.k)", Value = "0", Min = "0")]
        public double Umoyen_Vc_Fr
        {
            get => mUmoyen_Vc_Fr;
            set => mUmoyen_Vc_Fr = value;
        }
        private double mUmoyen_Hvc_Fr = 0;
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau pour le refroidissement, sur sa fraction hors volume chauffé", Unit = "W/(m.k)", Value = "0", Min = "0")]
        public double Umoyen_Hvc_Fr
        {
            get => mUmoyen_Hvc_Fr;
            set => mUmoyen_Hvc_Fr = value;
        }
        private E_Gest_Circ_2nd mGest_Circ_2nd_Fr;
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Mode de régulation du circulateur du réseau de CTA en refroidissement", Value = "0")]
        public E_Gest_Circ_2nd Gest_Circ_2nd_Fr
        {
            get => mGest_Circ_2nd_Fr;
            set => mGest_Circ_2nd_Fr = value;
        }
        /// <summary>
        /// Min = "0" is attribute metadata only, and the setter stores negative values as given.
        /// </summary>
        private double mPcirculateur_Fr = 0;
        [DataMemberAttribute()]
        [RentaRo_Property(Title = "Puissance du circulateur du réseau de CTA en refroidissement", Unit = "W", Value = "0", Min = "0")]
        public double Pcirculateur_Fr
        {
            get => mPcirculateur_Fr;
            set => mPcirculateur_Fr = value;
        }
        #endregion Gestion réseau froid
        #region Constructors/Destructors
        /// <summary>
        /// Leaves every double at 0 and the other fields at their type's default.
        /// </summary>
        public RT_Data_Distribution_CTA_Froid()
        {
        }

        ~RT_Data_Distribution_CTA_Froid()
        {
        }
        #endregion Constructors/Destructors
    }
}
