/*
 * Cooling-side counterpart of the heating CTA inputs: serializable auto-properties for a network
 * feeding air handling units. Each property is tagged with a title, a unit and default text, and
 * the loss coefficients and pump power also carry a floor of 0. It has no behaviour; values are
 * only stored and read through the properties. COM clients reach it through its ProgId and
 * AutoDual interface.
 */
using Enums = RT2012.Extensions.Enums;
namespace RT2012.Entree.Dis
{
    using RentaRo;
    using RT2012.Extensions;
    using System.Runtime.InteropServices;
    using System.Runtime.Serialization;

    /// <summary>
    /// Réseau de distribution de CTA.
    /// </summary>
    [ProgId("RT2012.Entree.Dis.RT_Data_Distribution_CTA_Froid")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class RT_Data_Distribution_CTA_Froid : RT_Data_Distribution_CTA
    {
        /// <summary>
        /// Contructeur par défaut.
        /// </summary>
        public RT_Data_Distribution_CTA_Froid()
        {
        }

        /// <summary>
        /// Destruction de l'instance
        /// </summary>
        ~RT_Data_Distribution_CTA_Froid()
        {
        }

        /// <summary>
        /// Unlike the heating CTA class, the management mode defaults to "0" here, while the
        /// regulation mode below still defaults to "1".
        /// </summary>
        [RentaRo_Group("Paramètres du reseau en froid")]
        [DataMember]
        [RentaRo_Property(Title = "Mode de gestion du système de refroidissement", Value = "0")]
        public E_Gest_2nd_Fr Gest_2nd_Fr { get; set; }
        [DataMember]
        [RentaRo_Property( Title = "Mode de régulation de fonctionnement", Value = "1" )]
        public Enums.E_Mode_Reg_Debit_CTA Mode_Reg_Debit_Fr { get; set; }
        /// <summary>
        /// Nominal supply-to-return temperature difference at cooling design, with no declared
        /// bound.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Différence nominale de température dans le réseau de distribution de CTA entre départ et retour, liée au dimensionnement en refroidissement", Unit = "°C", Value = "0")]
        public double Delta_Theta_Em_Dim_Fr { get; set; }
        [DataMember]
        [RentaRo_Property(Title = "Débit volumique nominal dans le réseau de CTA en refroidissement", Unit = "m3/h", Value = "0")]
        public double Qnom_Fr { get; set; }
        /// <summary>
        /// Per their titles this temperature applies to constant-supply regulation and the next one
        /// to constant-return regulation. Both are in °C with no bound.
        /// </summary>
        [DataMember]
        [RentaRo_Property( Title = "Température de départ de dimensionnement en refroidissement, pour une régulation à température de départ constante", Unit = "°C", Value = "0" )]
        public double Theta_Dep_Dim_Fr { get; set; }
        [DataMember]
        [RentaRo_Property(Title = "Température de départ de dimensionnement en refroidissement, pour une régulation à température de retour constante", Unit = "°C", Value = "0")]
        public double Theta_Ret_Dim_Fr { get; set; }        
        [DataMember]
        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau pour le refroidissement, sur sa fraction en volume chauffé", Unit = "W/(m.k)", Value = "0", Min = "0")]
        public double Umoyen_Vc_Fr { get; set; }
        [DataMember]
        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau pour le refroidissement, sur sa fraction hors volume chauffé", Unit = "W/(m.k)", Value = "0", Min = "0")]
        public double Umoyen_Hvc_Fr { get; set; }
        [DataMember]
        [RentaRo_Property(Title = "Mode de régulation du circulateur du réseau de CTA en refroidissement", Value = "0")]
        public E_Gest_Circ_2nd Gest_Circ_2nd_Fr { get; set; }
        /// <summary>
        /// Pump power in watts, floored at 0, paired with the pump regulation mode just above.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance du circulateur du réseau de CTA en refroidissement", Unit = "W", Value = "0", Min = "0")]
        public double Pcirculateur_Fr { get; set; }
    }
}
