/*
 * Holds the lighting and ventilation input data of one parking area, plus a typed collection of
 * such areas. Scalar values (floors, places, installed power, fan flows and powers) sit beside
 * yes/no flags that choose the default settings quoted in their titles. Integer arrays hold the
 * yearly open-day calendar and the opening and presence-detection hour ranges. Every array is
 * excluded from XML and carried instead through a matching _DTO string property, which converts it
 * with Outils_Data on each access. The explicit properties read and write private fields with no
 * checks, and the declared Min, Max and Value are only attribute metadata in this file.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using System.ComponentModel;
using RentaRo;
using RT2012.Extensions;
using System.Runtime.InteropServices;

namespace RT2012.Data_RT2012.Entree.Data_RT_Parking
{
    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RT2012.Entree.Bat.RT_Data_Parking")]
    public class RT_Data_Parking : RT2012.RT_Data_Objet_Base
    {

        /// <summary>
        /// Backing fields for the explicit properties. The IsParam flags and Vent are
        /// auto-properties without fields here, and m_Extinction_Eclairage backs the property named
        /// Ex.
        /// </summary>
        private Extensions.E_Type_Parking m_Type_Parking;
        private Int32[] m_NbjO;
        private Double m_Pec_ins;
        private E_Type_Plage_Horaire m_Type_PlagOse;
        private E_Type_Plage_Horaire m_Type_PlagOwe;
        private E_Type_Plage_Horaire m_Type_PlagDse;
        private E_Type_Plage_Horaire m_Type_PlagDwe;
        private Int32[] m_PlagOse;
        private Int32[] m_PlagOwe;
        private Int32[] m_PlagDse;
        private Int32[] m_PlagDwe;
        private RT_Oui_Non m_Extinction_Eclairage;
        private Extensions.E_Typologie_Parking m_Type_Usage;
        private Int32 m_Net;
        private Int32 m_Npl;
        private Double m_Dvent1;
        private Double m_Dvent2;
        private Double m_Pvent1;
        private Double m_Pvent2;
        private Double m_Pvent600;
        private RT_Oui_Non m_Reg;

        /// <summary>
        /// The body assigns nothing, so attribute defaults such as the all-ones NbjO calendar or
        /// the 0 0 weekend range are not applied by this constructor.
        /// </summary>
        public RT_Data_Parking()
        {
        }

        ~RT_Data_Parking()
        {
            m_PlagOwe = null;
            m_PlagOse = null;
            m_PlagDse = null;
            m_PlagDwe = null;
            m_NbjO = null;
        }

        [DataMember,
        RentaRo_Property(Title = "Nombre d'étages", Value="0")]
        public Int32 Net
        {
            get { return m_Net; }
            set { m_Net = value; }
        }

        /// <summary>
        /// The default-power flags below quote figures per place. For example, 16 W per place over
        /// 120 places comes to 1920 W.
        /// </summary>
        [DataMember,
        RentaRo_Property(Title = "Nombre total de places de stationnement", Value = "0")]
        public Int32 Npl
        {
            get { return m_Npl; }
            set { m_Npl = value; }
        }


        /// <summary>
        /// The title maps 0 to an indoor and 1 to an outdoor parking. The title of
        /// IsParamEclPuisDefaut quotes 16 W or 8 W per place for these two cases.
        /// </summary>
        [DataMember,
        RentaRo_Property(Title = "Type de parking, 0 : parking intérieur, 1 : parking extérieur", Value="0")]
        public Extensions.E_Type_Parking Type_Parking
        {
            get { return m_Type_Parking; }
            set { m_Type_Parking = value; }
        }
        /// <summary>
        /// indique si le parametrage des jours d'ouverture du parking par defaut doit etre utilisé
        /// Le parametrage par defaut corespond à des jours ouvrés du premier janvier au 31 decembre
        /// </summary>
        [DataMember,
        RentaRo_Property(Title = "Voulez-vous adopter le parametrage des jours d'ouverture par defaut (tous les jours de l'année ouvert)?", Unit = "", Value = "0")]
        public RT_Oui_Non IsParamEclJoDefaut
        {
            get;
            set;
        }
        /// <summary>
        /// Calendrier annuel des jours ouvrés ou fermé pour les plages horaires
        /// </summary>
        [DataMember,
        XmlIgnore,
        RentaRo_Property(Title = "Calendrier annuel des jours ouvrés ou fermés", Value = "1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1", Unit="-", Min="0", Max="1")]
        [RentaRo_Matrix(IsColored = true, ColumnsNumber = 1, RowsNumber = 365)]
        public Int32[] NbjO
        {
            // Min 0 and Max 1 make each entry a closed or open flag for one day. The matrix is
            // declared as 365 rows in one column, and the declared default marks every day as
            // open.
            get { return m_NbjO; }
            set { m_NbjO = value; }
        }
        /// <summary>
        /// XmlSerializer skips NbjO and writes this string under the element name NbjO. Reading the
        /// element back replaces the whole array through the NbjO setter. Each access builds a new
        /// Outils_Data, and the same pattern repeats for the four hour-range arrays below.
        /// </summary>
        [XmlElement("NbjO"), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public String NbjO_DTO
        {
            get { return new RT2012.Extensions.Outils_Data().ConvertIntArrayToString(NbjO); }
            set { NbjO = new RT2012.Extensions.Outils_Data().ConvertStringToIntArray(value); }
        }

        /// <summary>
        /// indique si le parametrage du dispositif d'eclairage par defaut doit etre utilisé
        /// Le parametrage par defaut corespond à l'eclairage allumé 24/24 les jours d'ouverture
        /// </summary>
        [DataMember,
        RentaRo_Property(Title = "Voulez-vous adopter le parametrage des heures d'ouverture par defaut (24/24 les jours d'ouverture)?", Unit = "", Value = "0")]
        public RT_Oui_Non IsParamEclHoDefaut
        {
            get;
            set;
        }
        /// <summary>
        /// Parametrage des plages horaires d'ouverture en semaine du parking
        /// </summary>
        [DataMember,
        RentaRo_Property(Title = "Type de plages horaires d'ouverture du parking en semaine", Value = "0")]
        public E_Type_Plage_Horaire Type_PlagOse
        {
            get { return m_Type_PlagOse; }
            set { m_Type_PlagOse = value; }
        }
        /// <summary>
        /// Per the title, this is one pair of legal hours, opening then closing, each within 0 to
        /// 23, shown as a two-row matrix. For example, {7, 22} opens at 7 h and closes at 22 h from
        /// Monday to Friday. Its declared default is empty, while the weekend array declares 0 0.
        /// </summary>
        [DataMember,
        XmlIgnore,
        RentaRo_Property(Title = "Plage horaire d'ouverture en semaine du lundi au vendredi du parking définie par le couple (heure légale d'ouverture, heure légale de fermeture)", Value = "", Unit = "heure", Min = "0", Max = "23")]
        [RentaRo_Matrix(IsColored = true, RowsNumber = 2, RowsHeader = "Ouverture Fermeture")]
        public Int32[] PlagOse
        {
            get { return m_PlagOse; }
            set { m_PlagOse = value; }
        }
        [XmlElement("PlagOse"), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public String PlagOse_DTO
        {
            get { return new RT2012.Extensions.Outils_Data().ConvertIntArrayToString(PlagOse); }
            set { PlagOse = new RT2012.Extensions.Outils_Data().ConvertStringToIntArray(value); }
        }

        /// <summary>
        /// Parametrage des plages horaires d'ouverture en week-end du parking
        /// </summary>
        [DataMember,
        RentaRo_Property(Title = "Type de plages horaires d'ouverture du parking le week-end", Value = "0")]
        public E_Type_Plage_Horaire Type_PlagOwe
        {
            get { return m_Type_PlagOwe; }
            set { m_Type_PlagOwe = value; }
        }
        /// <summary>
        /// Weekend counterpart of PlagOse with the same opening and closing pair layout. Its
        /// declared default 0 0 is a pair whose opening and closing hours are equal.
        /// </summary>
        [DataMember,
        XmlIgnore,
        RentaRo_Property(Title = "Plage horaire d'ouverture en week-end du parking définie par le couple (heure légale d'ouverture, heure légale de fermeture)", Value = "0 0", Unit = "heure", Min = "0", Max = "23")]
        [RentaRo_Matrix(IsColored = true, RowsNumber = 2, RowsHeader = "Ouverture Fermeture")]
        public Int32[] PlagOwe
        {
            get { return m_PlagOwe; }
            set { m_PlagOwe = value; }
        }
        [XmlElement("PlagOwe"), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public String PlagOwe_DTO
        {
            get { return new RT2012.Extensions.Outils_Data().ConvertIntArrayToString(PlagOwe); }
            set { PlagOwe = new RT2012.Extensions.Outils_Data().ConvertStringToIntArray(value); }
        }

        /// <summary>
        /// Opens the lighting group. Per its summary, the default chosen by IsParamEclHdDefaut is
        /// no presence detection at any hour, as an alternative to giving ranges in PlagDse and
        /// PlagDwe.
        /// </summary>
        [RentaRo.RentaRo_Group("Eclairage")]
        /// <summary>
        /// indique si le parametrage du dispositif d'eclairage par defaut doit etre utilisé
        /// Le parametrage par defaut corespond à aucune detection de présence
        /// </summary>
        [DataMember,
        RentaRo_Property(Title = "Voulez-vous adopter le parametrage des heures de détection de présence par defaut (jamais)?", Unit = "", Value = "0")]
        public RT_Oui_Non IsParamEclHdDefaut
        {
            get;
            set;
        }
        /// <summary>
        /// Parametrage des plages horaires de fonctionnement detection en semaine du dispositif d'éclairage
        /// </summary>
        [DataMember,
        RentaRo_Property(Title = "Type de plages horaires de fonctionnement du dispositif d'éclairage en mode détection en semaine", Value = "0")]
        public E_Type_Plage_Horaire Type_PlagDse
        {
            get { return m_Type_PlagDse; }
            set { m_Type_PlagDse = value; }
        }
        /// <summary>
        /// The title allows up to three detection ranges, each an opening and closing pair of hours
        /// from 0 to 23, so there are at most six entries. For example, {6, 9, 17, 21} holds two
        /// ranges, 6 h to 9 h and 17 h to 21 h. Unlike PlagOse, this matrix declares no row count.
        /// </summary>
        [DataMember,
        XmlIgnore,
        RentaRo_Property(Title = "Plages horaires en semaine du lundi au vendredi de fonctionnement du dispositif d'éclairage en mode de détection définies par les couples (heure légale d'ouverture, heure légale de fermeture) pour ce mode. Il y a au maximum 3 plages", Value = "", Unit = "heure", Min = "0", Max = "23")]
        [RentaRo_Matrix(IsColored = true)]
        public Int32[] PlagDse
        {
            get { return m_PlagDse; }
            set { m_PlagDse = value; }
        }
        [XmlElement("PlagDse"), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public String PlagDse_DTO
        {
            get { return new RT2012.Extensions.Outils_Data().ConvertIntArrayToString(PlagDse); }
            set { PlagDse = new RT2012.Extensions.Outils_Data().ConvertStringToIntArray(value); }
        }

        /// <summary>
        /// Parametrage des plages horaires de fonctionnement detection du week-end du dispositif d'éclairage
        /// </summary>
        [DataMember,
        RentaRo_Property(Title = "Type de plages horaires de fonctionnement du dispositif d'éclairage en mode détection le week-end", Value = "0")]
        public E_Type_Plage_Horaire Type_PlagDwe
        {
            get { return m_Type_PlagDwe; }
            set { m_Type_PlagDwe = value; }
        }
        /// <summary>
        /// Weekend counterpart of PlagDse, with the same pair layout and the same limit of three
        /// ranges.
        /// </summary>
        [DataMember,
        XmlIgnore,
        RentaRo_Property(Title = "Plages horaires en week-end de fonctionnement du dispositif d'éclairage en mode de détection définies par les couples (heure légale d'ouverture, heure légale de fermeture) pour ce mode. Il y a au maximum 3 plages", Unit = "heure", Min = "0", Max = "23", Value = "")]
        [RentaRo_Matrix(IsColored = true)]
        public Int32[] PlagDwe
        {
            get { return m_PlagDwe; }
            set { m_PlagDwe = value; }
        }
        [XmlElement("PlagDwe"), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public String PlagDwe_DTO
        {
            get { return new RT2012.Extensions.Outils_Data().ConvertIntArrayToString(PlagDwe); }
            set { PlagDwe = new RT2012.Extensions.Outils_Data().ConvertStringToIntArray(value); }
        }

        /// <summary>
        /// indique si un dispositif de commande est installé pour éteindre l'éclairage si le parking est fermé
        /// </summary>
        [DataMember,
        RentaRo_Property(Title = "Extinction de l'éclairage si le parking est fermé", Value = "0")]
        public RT_Oui_Non Ex
        {
            // Reads m_Extinction_Eclairage. The short name Ex is the member name that
            // data-contract serialization and the RentaRo metadata see.
            get { return m_Extinction_Eclairage; }
            set { m_Extinction_Eclairage = value; }
        }

        /// <summary>
        /// indique si le parametrage de la puissance du dispositif d'eclairage par defaut doit etre utilisé
        /// </summary>
        [DataMember,
        RentaRo_Property(Title = "Voulez-vous adopter le parametrage de la puissance d'eclairage par defaut ( 8W / place en extérieur, 16W / place en intérieur)?", Unit = "", Value = "0")]
        public RT_Oui_Non IsParamEclPuisDefaut
        {
            get;
            set;
        }
        /// <summary>
        /// Puissance d'eclairage installée
        /// </summary>
        [DataMember,
        RentaRo_Property(Title = "Puissance totale de l'éclairage installée dans le parking", Unit = "kW", Value = "0")]
        public Double Pec_ins
        {
            // The unit here is kW, while the default quoted in IsParamEclPuisDefaut is in W per
            // place. For example, 200 indoor places at 16 W give 3200 W, which is entered here as
            // 3.2.
            get { return m_Pec_ins; }
            set { m_Pec_ins = value; }
        }

        /// <summary>
        /// Opens the ventilation group. Vent records whether forced ventilation is present, and the
        /// titles of the flows and powers below describe that installation.
        /// </summary>
        [RentaRo.RentaRo_Group("Ventilation")]
        /// <summary>
        /// indique si le parking est ventilé mécaniquement
        /// </summary>
        [DataMember,
        RentaRo_Property(Title = "Présence ou pas d'une ventilation forcée", Unit = "", Value = "0")]
        public RT_Oui_Non Vent
        {
            get;
            set;
        }
        /// <summary>
        /// type d'usage du parking
        /// </summary>
        [DataMember,
        RentaRo_Property(Title = "Type d'usage", Value = "0")]
        public E_Typologie_Parking Type_Usage
        {
            get { return m_Type_Usage; }
            set { m_Type_Usage = value; }
        }
        /// <summary>
        /// indique si le parametrage de la puissance de ventilation par defaut doit etre utilisé
        /// </summary>
        [DataMember,
        RentaRo_Property(Title = "Voulez-vous adopter le parametrage des débits et puissances de ventilation par defaut dans le cas de bureau ou commerce (niveau 2 : 900 m3/h/pl et 40 W/pl; niveau 1 : 450 m3/h/pl et 5W/pl)?", Unit = "", Value = "0")]
        public RT_Oui_Non IsParamVentilationDefaut
        {
            // Per its title, this default applies to office or commerce use. It gives 900 m3/h and
            // 40 W per place at level 2, and 450 m3/h and 5 W per place at level 1. For example,
            // 50 places at level 2 give 45000 m3/h and 2000 W.
            get;
            set;
        }
        /// <summary>
        /// débit de ventilation mécaniquecentralisée de la première vitesse
        /// </summary>
        [DataMember,
        RentaRo_Property(Title = "Débit de ventilation totale première vitesse", Value = "0", Unit = "m3/h", Min = "0", Max = "+infini")]
        public Double Dvent1
        {
            // Dvent1 and Dvent2 are total flows in m3/h for the first and second fan speeds. They
            // are declared non-negative with no upper bound.
            get { return m_Dvent1; }
            set { m_Dvent1 = value; }
        }
        /// <summary>
        /// débit de ventilation mécaniquecentralisée de la seconde vitesse
        /// </summary>
        [DataMember,
        RentaRo_Property(Title = "Débit de ventilation totale seconde vitesse", Value = "0", Unit = "m3/h", Min = "0", Max = "+infini")]
        public Double Dvent2
        {
            get { return m_Dvent2; }
            set { m_Dvent2 = value; }
        }
        /// <summary>
        /// puissance ventillation mécaniquecentralisée de la première vitesse
        /// </summary>
        [DataMember,
        RentaRo_Property(Title = "Puissance électrique active appelée par tous les ventilateurs lorsqu'ils fonctionnent à la première vitesse", Value = "0", Unit = "W", Min = "0", Max = "+infini")]
        public Double Pvent1
        {
            // Pvent1 and Pvent2 are the active electrical power of all fans together at each
            // speed, in W, not per place.
            get { return m_Pvent1; }
            set { m_Pvent1 = value; }
        }
        /// <summary>
        /// puissance ventillation mécaniquecentralisée de la seconde vitesse
        /// </summary>
        [DataMember,
        RentaRo_Property(Title = "Puissance électrique active appelée par tous les ventilateurs lorsqu'ils fonctionnent à la seconde vitesse", Value = "0", Unit = "W", Min = "0", Max = "+infini")]
        public Double Pvent2
        {
            get { return m_Pvent2; }
            set { m_Pvent2 = value; }
        }
        /// <summary>
        /// indique si le parametrage de la puissance de ventilation par defaut (40W/place) doit etre utilisé
        /// dans le cas d'une habitation
        /// </summary>
        [DataMember,
        RentaRo_Property(Title = "Voulez-vous adopter le parametrage de la puissances de ventilation dans le cas d'une habitation par defaut (40 W/place)?", Unit = "", Value = "0")]
        public RT_Oui_Non IsParamVentilationHabDefaut
        {
            get;
            set;
        }
        /// <summary>
        /// puissance ventillation mécanique centralisée par vehicule à 600 m3/h
        /// </summary>
        [DataMember,
        RentaRo_Property(Title = "Puissance active totale de l'installation par nombre de place de parking et à 600 m3/h/véhicule pour les parkings d'habitations", Value = "0", Unit = "W/nb place", Min = "0", Max = "+infini")]
        public Double Pvent600
        {
            // Unlike Pvent1 and Pvent2, this value is per place, taken at 600 m3/h per vehicle,
            // for residential parkings. IsParamVentilationHabDefaut selects 40 W per place
            // instead, so 30 places come to 1200 W in total.
            get { return m_Pvent600; }
            set { m_Pvent600 = value; }
        }

        /// <summary>
        /// indique si le régulation de la ventilation est présente
        /// </summary>
        [DataMember,
        RentaRo_Property(Title = "Régulation de la ventilation", Value = "0")]
        public RT_Oui_Non Reg
        {
            // Yes/no flag for whether ventilation control is present, stored as given.
            get { return m_Reg; }
            set { m_Reg = value; }
        }

    }


    /// <summary>
    /// Typed list of parking entries built on RT_Data_Base_Collection and exposed to COM under its
    /// own ProgId.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RT2012.Entree.Bat.RT_Data_Parking_Collection")]
    public class RT_Data_Parking_Collection : RT2012.RT_Data_Base_Collection
    {

        public RT_Data_Parking_Collection()
        {
        }

        ~RT_Data_Parking_Collection()
        {
        }

        /// <summary>
        /// Replaces the base indexer with a typed one by casting the stored element. An element of
        /// another type at that index throws InvalidCastException, and a null element comes back as
        /// null.
        /// </summary>
        public new RT_Data_Parking this[int aIndice]
        {
            get { return (RT_Data_Parking)List[aIndice]; }
        }

        /// <summary>
        /// Accepts only RT_Data_Parking, so entries added through this method pass the indexer's
        /// cast.
        /// </summary>
        public void Add(RT_Data_Parking aParking)
        {
            List.Add(aParking);
        }

    }
}
