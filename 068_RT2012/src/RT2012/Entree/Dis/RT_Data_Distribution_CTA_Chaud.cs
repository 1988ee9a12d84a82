/*
 * Holds the heating-side inputs of a distribution network attached to an air handling unit, as
 * plain auto-properties with no logic of their own. Each property carries DataMember for
 * serialization and a RentaRo_Property attribute giving its French title, unit, default text and
 * sometimes a lower bound. The class is exposed to COM through its ProgId and AutoDual class
 * interface. The Enums alias lets Mode_Reg_Debit_Ch name the regulation enum from
 * RT2012.Extensions.Enums.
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
    [ProgId("RT2012.Entree.Dis.RT_Data_Distribution_CTA_Chaud")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class RT_Data_Distribution_CTA_Chaud : RT_Data_Distribution_CTA
    {
        /// <summary>
        /// Contructeur par défaut.
        /// </summary>
        public RT_Data_Distribution_CTA_Chaud()
        {
        }

        /// <summary>
        /// Destruction de l'instance
        /// </summary>
        ~RT_Data_Distribution_CTA_Chaud()
        {
        }

        /// <summary>
        /// The group attribute appears only on this first flag; the two flags after it carry none
        /// of their own. The three yes/no flags record whether the network feeds a preheating coil,
        /// a frost protection or a humidifier, and each has default text "0".
        /// </summary>
        [RentaRo_Group("Indicateur de connexion avec une centrale de traitement d'air")]
        [DataMember]
        [RentaRo_Property(Title = "Distribution connectée à une batterie de préchauffage", Value = "0")]
        public RT_Oui_Non Is_Prechaud { get; set; }
        [DataMember]
        [RentaRo_Property(Title = "Distribution connectée à une sécurité antigel", Value = "0")]
        public RT_Oui_Non Is_Antigel { get; set; }
        [DataMember]
        [RentaRo_Property(Title = "Distribution connectée à un humidificateur", Value = "0")]
        public RT_Oui_Non Is_ChaudHR { get; set; }

        /// <summary>
        /// Default text is "1" here and on Mode_Reg_Debit_Ch, while the numeric inputs below
        /// default to "0".
        /// </summary>
        [RentaRo_Group( "Paramètres du reseau en chaud" )]
        [DataMember]
        [RentaRo_Property(Title = "Mode de gestion de la température de départ du réseau de CTA", Value = "1")]
        public E_Gest_2nd_Ch Gest_2nd_Ch { get; set; }
        [DataMember]
        [RentaRo_Property(Title = "Mode de régulation de fonctionnement", Value = "1")]
        public Enums.E_Mode_Reg_Debit_CTA Mode_Reg_Debit_Ch { get; set; }
        /// <summary>
        /// Per its title this temperature applies to constant-supply regulation, and
        /// Theta_Ret_Dim_Ch below applies to constant-return regulation. Neither declares a Min,
        /// unlike the loss coefficients and the pump power.
        /// </summary>
        [DataMember]
        [RentaRo_Property( Title = "Température de départ de dimensionnement en chauffage, pour une régulation à température de départ constante", Unit = "°C", Value = "0" )]
        public double Theta_Dep_Dim_Ch { get; set; }
        [DataMember]
        [RentaRo_Property(Title = "Température de départ de dimensionnement en chauffage, pour une régulation à température de retour constante", Unit = "°C", Value = "0")]
        public double Theta_Ret_Dim_Ch { get; set; }
        [DataMember]
        [RentaRo_Property(Title = "Différence nominale de température dans le réseau de distribution de CTA entre départ et retour, liée au dimensionnement en chauffage", Unit = "°C", Value = "0")]
        public double Delta_Theta_Em_Dim_Ch { get; set; }
        [DataMember]
        [RentaRo_Property(Title = "Débit volumique nominal dans le réseau de CTA en chauffage", Unit = "m3/h", Value = "0")]
        public double Qnom_Ch { get; set; }
        /// <summary>
        /// Losses are split by location: this coefficient covers the part of the network inside the
        /// heated volume and Umoyen_Hvc_Ch covers the part outside it. Both are in W/(m.K) with a
        /// declared floor of 0.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau pour le chauffage, sur sa fraction en volume chauffé", Unit = "W/(m.k)", Value = "0", Min = "0")]
        public double Umoyen_Vc_Ch { get; set; }
        [DataMember]
        [RentaRo_Property(Title = "Coefficient de déperdition linéaire moyen du réseau pour le chauffage, sur sa fraction hors volume chauffé", Unit = "W/(m.k)", Value = "0", Min = "0")]
        public double Umoyen_Hvc_Ch { get; set; }
        [DataMember]
        [RentaRo_Property(Title = "Mode de régulation du circulateur du réseau de CTA en chauffage", Value = "0")]
        public E_Gest_Circ_2nd Gest_Circ_2nd_Ch { get; set; }
        [DataMember]
        [RentaRo_Property(Title = "Puissance du circulateur du réseau de CTA en chauffage", Unit = "W", Value = "0", Min = "0")]
        public double Pcirculateur_Ch { get; set; }
    }
}
