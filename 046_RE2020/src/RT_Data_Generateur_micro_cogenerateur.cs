using System.Runtime.Serialization;
using System.Xml.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Classe de génération des données des équipements générateurs selon RT2012.
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Generateur_Micro_Cogenerateur))]
    [XmlRoot("Micro_Cogenerateur")]
    public class RT_Data_Generateur_Micro_Cogenerateur : RT_Data_Generateur, IRT_Data_Generateur_Instantane
    {
        #region Definition des variables privees
        /// <summary>
        /// Consommation électrique de la veilleuse en Watts [Watts]
        /// </summary>
        internal double Pveilleuse = 0;
        #endregion

        #region Constructeurs et destructeurs

        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public RT_Data_Generateur_Micro_Cogenerateur()
        {
        }
        #endregion
        #region Definition des variables publiques / protegees
        /// <summary>
        /// Nombre de générateurs identiques
        /// </summary>
        [DataMember]
        [RentaRo_Group("Généralités")]
        [RentaRo_Property(Title = "Nombre de générateurs identiques",
              Value = "1", Min = "1")]
        public override int Rdim { get; set; }

        /// <summary>
        /// Indice de priorité en chauffage
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage",
                            Unit = "-", Value = "1", Min = "1")]
        public int Idpriorite_Ch { get; set; }

        /// <summary>
        /// Indice de priorité en eau chaude sanitaire
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en Ecs",
                            Value = "1", Min = "1")]


        public int Idpriorite_Ecs { get; set; }



        /// <summary>
        /// Fonction du générateur
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Fonction du générateur", Min ="1", Max ="6", Value = "4")]
        public E_Id_FouGen_Mod11 Id_Fou_Gen { get; set; }


        /// <summary>
        /// Energie du générateur
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Combustible du générateur", Min = "0", Max = "5", Value = "0")]
        public E_Combustible Combustible { get; set; }

        /// <summary>
        /// Type de micro-cogénérateur
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de micro-cogénérateur", Min = "0", Max = "5", Value = "0")]
        public E_TypesCHP TypeCHP { get; set; }
        /// <summary>
        /// Indicateur de  micro-cogénérateur à condensation
        /// </summary>        
        [DataMember]
        [RentaRo_Property(Title = "Indicateur de  micro-cogénérateur à condensation", Min = "0", Max = "1", Value = "0")]
        public RT_Oui_Non Condensation { get; set; }

        /// <summary>
        /// Présence d’un appoint intégré de type brûleur
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Présence d’un appoint intégré de type brûleur", Min = "0", Max = "1", Value = "0")]
        public RT_Oui_Non AppointBruleur { get; set; }


        /// <summary>
        /// Puissance thermique nominale à 100% de charge du CHP et de l'appoint intégré
        /// </summary>
        [DataMember]
        [RentaRo_Group("Caractéristiques module de cogénération + brûleur intégré à pleine charge")]

        [RentaRo_Property(Title = "Puissance thermique nominale à 100% de charge du CHP et de l'appoint intégré",
                            Unit = "kW", Min = "0", Max = "+infini", Value = "0")]
        public double Pth_Chp100_Sup100 { get; set; }

        /// <summary>
        /// Statut des données de rendements thermique et de production électrique sur PCS du générateur à à 100% de charge du générateur CHP et 100% de charge de l’appoint intégré
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut des données de rendements thermique et de production électrique sur PCS du générateur à à 100% de charge du générateur CHP et 100% de charge de l’appoint intégré",
                            Unit = "-", Min = "0", Max = "3", Value = "0")]
        public E_Statut_chp100sup100 Statut_chp100sup100 { get; set; }
        /// <summary>
        /// Puissance électrique absorbée par les auxiliaires à 100% de charge du générateur CHP et 100% de charge de l’appoint intégré
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique absorbée par les auxiliaires à 100% de charge du générateur CHP et 100% de charge de l’appoint intégré",
                            Unit = "kW", Min = "0", Max = "+infini", Value = "0")]
        public double PwAux_Chp100_Sup100 { get; set; }

        /// <summary>
        /// Rendement thermique sur PCS du générateur à à 100% de charge du générateur CHP et 100% de charge de l’appoint intégré
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement thermique sur PCS du générateur à à 100% de charge du générateur CHP et 100% de charge de l’appoint intégré",
                            Min = "0", Max = "+infini", Value = "0")]
        public double Rend_Th_Chp100_Sup100 { get; set; }

        /// <summary>
        /// Rendement de production électrique sur PCS du générateur à à 100% de charge du générateur CHP et 100% de charge de l’appoint intégré
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement de production électrique sur PCS du générateur à à 100% de charge du générateur CHP et 100% de charge de l’appoint intégré",
                            Min = "0", Max = "+infini", Value = "0")]
        public double Rend_El_Chp100_Sup100 { get; set; }


        /// <summary>
        /// Puissance thermique nominale du pallier 100% module CHP tout seul
        /// </summary>
        [DataMember]
        [RentaRo_Group("Caractéristiques module de cogénération seul")]
        [RentaRo_Property(Title = "Puissance thermique nominale à 100% de charge du CHP et 0 % de charge de l'appoint intégré",
                            Unit = "kW", Min = "0", Max = "+infini", Value = "0")]
        public double Pth_Chp100_Sup0 { get; set; }

        /// <summary>
        /// Statut des données de rendements thermique et de production électrique sur PCS, et de puissance électriques d’auxiliaires absorbées, à 100% de charge du générateur CHP et 0% de charge de l’appoint intégré
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut des données de rendements thermique et de production électrique sur PCS, et de puissance électriques d’auxiliaires absorbées, à 100% de charge du générateur CHP et 0% de charge de l’appoint intégré",
                            Unit = "-", Min = "0", Max = "3", Value = "0")]
        public E_Statut_chp100sup0 Statut_chp100sup0 { get; set; }
        /// <summary>
        /// Puissance électrique absorbée par les auxiliaires à 100% de charge du générateur CHP et 0% de charge de l’appoint intégré
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique absorbée par les auxiliaires à 100% de charge du générateur CHP et 0% de charge de l’appoint intégré",
                            Unit = "kW", Min = "0", Max = "+infini", Value = "0")]
        public double PwAux_Chp100_Sup0 { get; set; }

        /// <summary>
        /// Rendement thermique sur PCS du générateur à à 100% de charge du générateur CHP et 0% de charge de l’appoint intégré
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement thermique sur PCS du générateur à à 100% de charge du générateur CHP et 0% de charge de l’appoint intégré",
                            Min = "0", Max = "+infini", Value = "0")]
        public double Rend_Th_Chp100_Sup0 { get; set; }

        /// <summary>
        /// Rendement de production électrique sur PCS du générateur à à 100% de charge du générateur CHP et 0% de charge de l’appoint intégré
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement de production électrique sur PCS du générateur à à 100% de charge du générateur CHP et 0% de charge de l’appoint intégré",
                            Min = "0", Max = "+infini", Value = "0")]
        public double Rend_El_Chp100_Sup0 { get; set; }

        /// <summary>
        /// Statut de la donnée de puissance thermique minimale de fonctionnement stabilisé du générateur CHP
        /// </summary>
        [DataMember]
        [RentaRo_Group("Autres caractéristiques")]
        [RentaRo_Property(Title = "Statut de la donnée de puissance thermique minimale de fonctionnement stabilisé du générateur CHP",
                           Unit = "-", Min = "0", Max = "1", Value = "0")]
        public E_Statut_Pth_chp_min Statut_Pth_chp_min { get; set; }

        /// <summary>
        /// Puissance thermique minimale de fonctionnement stabilisé du générateur CHP
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance thermique minimale de fonctionnement stabilisé du générateur CHP",
                            Unit = "kW", Min = "0", Max = "+infini", Value = "0")]
        public double Pth_Chpmin { get; set; }

        /// <summary>
        /// Statut de la donnée de pertes thermiques en régime stabilisé de l’appareil
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de pertes thermiques en régime stabilisé de l’appareil",
                            Unit = "-", Min = "0", Max = "1", Value = "0")]
        public E_Statut_Phi_th_stab_30 Statut_Phi_th_stab_30 { get; set; }
        /// <summary>
        /// Pertes thermiques en régime stabilisé de l’appareil pour une température moyenne d’eau de 50°C et une température ambiante de 20°C
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Pertes thermiques en régime stabilisé de l’appareil pour une température moyenne d’eau de 50°C et une température ambiante de 20°C",
                            Unit = "W", Min = "0", Max = "+infini", Value = "0")]
        public double PhiStab { get; set; }

        /// <summary>
        /// Statut de la puissance électrique absorbée en mode Veille
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de puissance électrique absorbée en mode veille",
                            Unit = "-", Min = "0", Max = "1", Value = "0")]
        public E_Statut_Pw_aux_veille Statut_Pw_aux_veille { get; set; }
        /// <summary>
        /// Puissance électrique absorbée en mode Veille
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique absorbée par les auxiliaires en mode veille",
                            Unit = "W", Min = "0", Max = "+infini", Value = "0")]
        public double PwAuxVeille { get; set; }

        /// <summary>
        /// Saison de fonctionnement du générateur pour l'ECS
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Saison de fonctionnement du générateur pour l'ECS", Value = "1")]
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;
        #endregion
    }
}
