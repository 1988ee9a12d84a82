using RentaRo;
using RE2020.BAC;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using System;
using System.ComponentModel.Composition;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// Classe dsecrivant un equipement de type micro cogenerateur 
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Gen.RT_Data_Source_Ballon_Base_MicroCogenerationChp")]
    [DataContract]
    [KnownType(typeof(RT_Data_Source_Ballon_Base_MicroCogenerationChp))]
    [XmlRoot("Source_Ballon_Base_Micro_Cogenerateur")]
    [Export(typeof(IRT_Data_Source_Ballon_Base))]
    public class RT_Data_Source_Ballon_Base_MicroCogenerationChp : RT_Data_Source_Ballon_Base
    {


        /// <summary>
        /// Every property below reads and writes through the generator, so it must be created here,
        /// before any property is touched.
        /// </summary>
        public RT_Data_Source_Ballon_Base_MicroCogenerationChp()
        {
            // M_Generateur casts with "as". If m_generateur ever held another type, it would
            // return null and every property would throw NullReferenceException.
            this.m_generateur = new RT_Data_Generateur_Micro_Cogenerateur();

            // This class exposes no property for the hot-water priority, so this fixed value of 1
            // is the one the generator keeps.
            this.M_Generateur.Idpriorite_Ecs = 1;
        }

        /// <summary>
        /// Typed view of the generator. It stores nothing of its own, so the serialized and
        /// displayed state is exactly the generator's state.
        /// </summary>
        private RT_Data_Generateur_Micro_Cogenerateur M_Generateur
        {
            get
            {
                return this.m_generateur as RT_Data_Generateur_Micro_Cogenerateur;
            }

        }


        /// <summary>
        /// Identifiant de fonction du générateur principal chauffage et/ou ECS
        /// </summary>
        [RentaRo_Group("Généralités")]
        [DataMember]
        [RentaRo_Property(Title = "Fonction du réseau de fourniture", Value = "0")]
        public virtual E_Id_FouGen_Mod11 Id_Fou_Gen
        {
            // Value = "0" is the default offered for display. The setter passes any value through,
            // and no check is made here.
            get => M_Generateur.Id_Fou_Gen;
            set => M_Generateur.Id_Fou_Gen = value;
        }



        /// <summary>
        /// Indice de priorité en chauffage
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public virtual int Idpriorite_Ch
        {
            get => M_Generateur.Idpriorite_Ch;

            set => M_Generateur.Idpriorite_Ch = value;

        }


        /// <summary>
        /// rdim
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            // Min = "1" is display metadata only. A zero or negative count still reaches the
            // generator unchecked.
            get => M_Generateur.Rdim;
            set => M_Generateur.Rdim = value;

        }


        /// <summary>
        /// Combustible du générateur
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Combustible du générateur", Min = "0", Max = "5")]
        public E_Combustible Combustible
        {
            // The 0 to 5 range lives only in the attribute. Out-of-range enum values are passed on
            // as they are.
            get => M_Generateur.Combustible;
            set => M_Generateur.Combustible = value;
        }



        /// <summary>
        /// TYPE_CHP du micro-cogenerateur
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de micro-cogénérateur", Min = "0", Max = "5")]
        public E_TypesCHP TypeCHP
        {
            // Same rule as Combustible: the range 0 to 5 is advisory, and the setter does not
            // enforce it.
            get => M_Generateur.TypeCHP;
            set => M_Generateur.TypeCHP = value;
        }

        /// <summary>
        /// Indique si le micro-cogenerateur est à condensation
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indicateur de  micro-cogénérateur à condensation", Min = "0", Max = "1")]
        public RT_Oui_Non Condensation
        {
            // RT_Oui_Non maps to the 0/1 range declared in the attribute.
            get => M_Generateur.Condensation;
            set => M_Generateur.Condensation = value;
        }


        /// <summary>
        /// Indique si le micro-cogenerateur a un appoint intégré sous forme de brûleur
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Présence d’un appoint intégré de type brûleur", Min = "0", Max = "1")]
        public RT_Oui_Non AppointBruleur
        {
            get => M_Generateur.AppointBruleur;
            set => M_Generateur.AppointBruleur = value;
        }




        /// <summary>
        /// Caractéristiques module de cogénération + brûleur intégré à pleine charge
        /// </summary>
        [RentaRo_Group("Caractéristiques module de cogénération + brûleur intégré à pleine charge")]
        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Puissance thermique nominale à 100% de charge du module CHP et 100% de charge de l'appoint intégré", Unit = "kW", Min = "0", Max = "+infini")]
        public double Pth_Chp100_Sup100
        {
            // This group is the point at 100 % CHP with 100 % integrated burner. It is kept
            // separate from the CHP-only point further down, and both sets are stored
            // independently.
            get => this.M_Generateur.Pth_Chp100_Sup100;

            set => this.M_Generateur.Pth_Chp100_Sup100 = value;

        }



        /// <summary>
        /// Identifiant permettant de dire si les valeurs de rendement et/ou production électrique pour 100CHP et 100Intégré sont Certifié,Justifié,Déclaré 
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut des données de rendements thermique et de production électrique sur PCS du générateur à à 100% de charge du générateur CHP et 100% de charge de l’appoint intégré", Unit = "-", Min = "0", Max = "3", Value = "0")]
        public E_Statut_chp100sup100 Statut_chp100sup100
        {
            // Status range is 0 to 3, with 0 as the default. It qualifies the efficiencies and
            // power of this load point only.
            get => this.M_Generateur.Statut_chp100sup100;

            set => this.M_Generateur.Statut_chp100sup100 = value;

        }



        /// <summary>
        /// rendement thermique a pleine charge 100% CHP 100% appoint integré
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement thermique sur PCS du générateur à à 100% de charge du module CHP et 100% de charge de l’appoint intégré", Min = "0", Max = "+infini")]
        public double Rend_Th_Chp100_Sup100
        {
            // No unit is declared, unlike the kW powers. Whether this is a fraction or a
            // percentage is left to the generator.
            get => this.M_Generateur.Rend_Th_Chp100_Sup100;

            set => this.M_Generateur.Rend_Th_Chp100_Sup100 = value;

        }

        /// <summary>
        /// rendement electrique a pleine charge 100% CHP 100% appoint integré
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement de production électrique sur PCS du générateur à à 100% de charge du module CHP et 100% de charge de l’appoint intégré", Min = "0", Max = "+infini")]
        public double Rend_El_Chp100_Sup100
        {
            get => this.M_Generateur.Rend_El_Chp100_Sup100;

            set => this.M_Generateur.Rend_El_Chp100_Sup100 = value;

        }


        /// <summary>
        /// Puissance absorbée par les auxiliaires à pleine charge, 100% CHP 100% appoint integré
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique absorbée par les auxiliaires à 100% de charge du module CHP et 100% de charge de l’appoint intégré", Unit = "kW", Min = "0", Max = "+infini")]
        public double PwAux_Chp100_Sup100
        {
            // In kW, while the standby power and the losses further down are in W. Keep the units
            // apart when comparing them.
            get => this.M_Generateur.PwAux_Chp100_Sup100;

            set => this.M_Generateur.PwAux_Chp100_Sup100 = value;

        }




        /// <summary>
        /// Caractéristiques module de cogénération seul
        /// </summary>
        [RentaRo_Group("Caractéristiques module de cogénération seul")]
        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Puissance thermique nominale à 100% de charge du module CHP et 0 % de charge de l'appoint intégré", Unit = "kW", Min = "0", Max = "+infini")]
        public double Pth_Chp100_Sup0
        {
            // Start of the CHP-only group (burner at 0 %). It has its own status field, separate
            // from the 100/100 point.
            get => this.M_Generateur.Pth_Chp100_Sup0;

            set => this.M_Generateur.Pth_Chp100_Sup0 = value;

        }


        /// <summary>
        /// Identifiant permettant de dire si les valeurs de rendements et production pour chp100Inte0 sont Certifié,Justifié,Déclaré
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut des données de rendements thermique et de production électrique sur PCS, et de puissance électriques d’auxiliaires absorbées, à 100% de charge du générateur CHP et 0% de charge de l’appoint intégré", Unit = "-", Min = "0", Max = "3", Value = "0")]
        public E_Statut_chp100sup0 Statut_chp100sup0
        {
            get => this.M_Generateur.Statut_chp100sup0;

            set => this.M_Generateur.Statut_chp100sup0 = value;

        }



        /// <summary>
        /// Rendement thermique a pleine charge 100% CHP 0% appoint integré
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement thermique sur PCS du générateur à à 100% de charge du module CHP et 0% de charge de l’appoint intégré", Min = "0", Max = "+infini")]
        public double Rend_Th_Chp100_Sup0
        {
            get => this.M_Generateur.Rend_Th_Chp100_Sup0;

            set => this.M_Generateur.Rend_Th_Chp100_Sup0 = value;

        }



        /// <summary>
        /// Rendement electrique a pleine charge 100% CHP 0% appoint integré
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement de production électrique sur PCS du générateur à à 100% de charge du module CHP et 0% de charge de l’appoint intégré", Min = "0", Max = "+infini")]
        public double Rend_El_Chp100_Sup0
        {
            get => this.M_Generateur.Rend_El_Chp100_Sup0;

            set => this.M_Generateur.Rend_El_Chp100_Sup0 = value;

        }


        /// <summary>
        /// Puissance absorbée par les auxiliaires à pleine charge, 100% CHP 0% appoint integré
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique absorbée par les auxiliaires à 100% de charge du module CHP et 0% de charge de l’appoint intégré", Unit = "kW", Min = "0", Max = "+infini")]
        public double PwAux_Chp100_Sup0
        {
            get => this.M_Generateur.PwAux_Chp100_Sup0;

            set => this.M_Generateur.PwAux_Chp100_Sup0 = value;

        }




        /// <summary>
        /// Autres caractéristiques
        /// </summary>
        [RentaRo_Group("Autres caractéristiques")]
        [DataMember]
        [RentaRo.RentaRo_Property(Title = "Statut de la donnée de puissance thermique minimale de fonctionnement stabilisé du générateur CHP", Unit = "-", Min = "0", Max = "1", Value = "0")]
        public E_Statut_Pth_chp_min Statut_Pth_chp_min
        {
            // Status range is 0 to 1 here, narrower than the 0 to 3 of the load-point statuses.
            get => this.M_Generateur.Statut_Pth_chp_min;

            set => this.M_Generateur.Statut_Pth_chp_min = value;

        }



        /// <summary>
        /// Puissance thermique min (en kW) de fonctionnement stabilisé du module CHP
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance thermique minimale de fonctionnement stabilisé du module CHP", Unit = "kW", Min = "0", Max = "+infini")]
        public double Pth_Chpmin
        {
            get => this.M_Generateur.Pth_Chpmin;

            set => this.M_Generateur.Pth_Chpmin = value;

        }



        /// <summary>
        /// Statut de la valeur des pertes thermiques à l'arrêt a 30°C
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de pertes thermiques en régime stabilisé de l’appareil", Unit = "-", Min = "0", Max = "1", Value = "0")]
        public E_Statut_Phi_th_stab_30 Statut_Phi_th_stab_30
        {
            get => this.M_Generateur.Statut_Phi_th_stab_30;

            set => this.M_Generateur.Statut_Phi_th_stab_30 = value;

        }



        /// <summary>
        /// Valeur des pertes thermiques de l'appareil a 30°C en W
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Pertes thermiques en régime stabilisé de l’appareil pour une température moyenne d’eau de 50°C et une température ambiante de 20°C", Unit = "W", Min = "0", Max = "+infini")]
        public double PhiStab
        {
            // In W. The title fixes 50 °C water and 20 °C ambient, which is a 30 K gap. That
            // matches the 30 in Statut_Phi_th_stab_30.
            get => this.M_Generateur.PhiStab;

            set => this.M_Generateur.PhiStab = value;

        }


        /// <summary>
        /// Statut de la donnée de puissance électrique en mode veille
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la donnée de puissance électrique absorbée en mode veille", Unit = "-", Min = "0", Max = "1", Value = "0")]
        public E_Statut_Pw_aux_veille Statut_Pw_aux_veille
        {
            get => this.M_Generateur.Statut_Pw_aux_veille;

            set => this.M_Generateur.Statut_Pw_aux_veille = value;

        }


        /// <summary>
        /// Valeur de la puissance absorbée pour le fonctionnement en mode veille
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissance électrique absorbée par les auxiliaires en mode veille", Unit = "W", Min = "0", Max = "+infini")]
        public double PwAuxVeille
        {
            // In W, not kW, unlike the full-load auxiliary powers above.
            get => this.M_Generateur.PwAuxVeille;

            set => this.M_Generateur.PwAuxVeille = value;

        }


        /// <summary>
        /// Carries neither DataMember nor RentaRo_Property. It is therefore left out of the data
        /// contract and gets no title or limits. XmlSerializer still writes it, because it is
        /// public and read/write.
        /// </summary>
        public double Pveilleuse
        {
            get
            {
                return this.M_Generateur.Pveilleuse;
            }
            set
            {
                this.M_Generateur.Pveilleuse = value;
            }
        }






    } ;
}
