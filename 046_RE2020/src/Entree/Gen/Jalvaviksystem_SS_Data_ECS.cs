/*
 * Holds the inputs of a hot-water-only storage system built around a tank called stratégique and a
 * tank called stock, together with solar collector parameters and heat-pump performance data given
 * either as matrices or as declared pivot values. The class is a plain data holder read from XML
 * and described for the RentaRo tooling by attributes. The constructor creates the two source
 * collections, into which the base and back-up generators of the tanks are placed. Fluid, function
 * and priority values are fixed by getters to water and hot water. Properties marked XmlIgnore are
 * not loaded from XML and stay at their defaults until assigned.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Serialization;

using RentaRo;

using RE2020.Extensions;
using RE2020.Extensions.Production_Stockage;
using RE2020.Extensions.Boucle_Solaire;
using RE2020.Extensions.PlugOut;
using RE2020.Extensions.Jalvavik;
using RE2020.Extensions.Enums;


namespace RE2020.Entree.Gen
{
    /// <summary>
    /// MEF exports the type under IData_Generateur_Instantane_Extension; XmlRoot names the root
    /// element when an instance is serialized as the document root.
    /// </summary>
    [Export(typeof(IData_Generateur_Instantane_Extension))]
    [XmlRoot("T5_JALVAVIK_Jalvaviksystem_SS_ECS")]
    public class Jalvaviksystem_SS_Data_ECS : IData_Generateur_Instantane_Extension
    {
        /// <summary>
        /// Both collections are created here, so a newly constructed object has non-null, empty
        /// collections. Their public setters can still replace them, including with null.
        /// </summary>
        public Jalvaviksystem_SS_Data_ECS()
        {
            this._Source_Ballon_Base_Collection = new Data_Source_Ballon_Base_Collection();
            this._Source_Ballon_Appoint_Collection = new Data_Source_Ballon_Appoint_Collection();
        }

        /// <summary>
        /// Type de systeme Jalvaviksystem OU Geopacsystem
        /// </summary>
        public enum E_Type_systeme
        {
            /// <summary>
            /// XmlEnum makes the XML text the digits 0 and 1 rather than the member names, so an
            /// input file must contain 0 or 1 for this field.
            /// </summary>
            [XmlEnum("0")]
            [RentaRo_Enum("Jalvaviksystem")]
            Jalvaviksystem = 0,
            [XmlEnum("1")]
            [RentaRo_Enum("Geopacsystem")]
            Geopacsystem = 1

        }

        #region Paramètres Stockage

        [RentaRo_Property(Title = "Nom de l'objet")]
        public string Name { get; set; }


        /// <summary>
        /// Uses the nested E_Type_systeme enum; the two members share this one data class.
        /// </summary>
        [RentaRo_Property(Title = "Type de système associé au stockage (0:Jalvaviksystem; 1:Geopacsystem)", Min = "0", Max = "1")]
        public E_Type_systeme Type_Systeme { get; set; }


        [RentaRo_Property(Title = "Nombre de Solerpac associé au stockage", Min = "1", Max = "+infini")]
        public int Rdim { get; set; }


        [RentaRo_Property(Title = "Index")]
        public int Index { get; set; }


        /// <summary>
        /// The getter is fixed to Eau and the private setter throws for any other value, naming the
        /// object. Setting Eau is a no-op because nothing is stored.
        /// </summary>
        [XmlIgnore()]
        [RentaRo_Property(Title = "Identificateur du fluide aval. Doit valoir Eau(1)", Min = "1", Max = "1")]
        public E_Id_Fluide Id_Fl_Aval { get { return E_Id_Fluide.Eau; } private set { if (value != this.Id_Fl_Aval) throw new Exception(string.Format("Id_Fl_Aval non valide dans {0}, voulu={1}", this.Name, this.Id_Fl_Aval)); } }


        /// <summary>
        /// Unlike the source class, which derives this from Fonct_Systeme, this getter always
        /// returns hot-water preparation and has no setter.
        /// </summary>
        [XmlIgnore()]
        [RentaRo_Property(Title = "Fonction des Solerpac. Doit valoir ECS ")]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.Preparation_Eau_Chaude_Sanitaire; } }

        /// <summary>
        /// Not marked XmlIgnore, so XmlSerializer reads and writes it. DataMember also includes it
        /// for data-contract serialization. RentaRo_Link labels it as a link to another object by
        /// id.
        /// </summary>
        [DataMember()]
        [RentaRo_Link(Title = "Identifiant de la source amont")]
        public int Id_Source_Amont { get; set; }


        /// <summary>
        /// Always reads 1; the empty setter accepts assignments and drops them.
        /// </summary>
        [XmlIgnore()]
        [RentaRo_Property(Title = " Indice de priorité du générateur en ECS")]
        public int Idpriorite_Ecs { get { return 1; } set { } }

        #endregion


        #region functions

        /// <summary>
        /// Constant 90, read-only and not serialized.
        /// </summary>
        [XmlIgnore()]
        public double Theta_max_av_IGen { get { return 90d; } }


        /// <summary>
        /// Not initialized by the constructor and not serialized, so it is null until code assigns
        /// a list.
        /// </summary>
        [XmlIgnore()]
        public List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> Generateur_Ballon { get; set; }


        /// <summary>
        /// Fixed to hot-water preparation, matching the attribute range whose Min and Max are both
        /// 3.
        /// </summary>
        [RentaRo_Property(Title = "Fonction du stockage. Doit valoir ECS (3)", Min = "3", Max = "3")]
        [XmlIgnore()]
        public RT_Id_FouGen_Mode1 Id_Fou_Sto { get { return RT_Id_FouGen_Mode1.Preparation_Eau_Chaude_Sanitaire; } }


        /// <summary>
        /// Backing field for the back-up generator collection; the constructor gives it an empty
        /// collection.
        /// </summary>
        private Data_Source_Ballon_Appoint_Collection _Source_Ballon_Appoint_Collection;
        [RentaRo_Property(Title = "Générateurs d'appoint du ballon stratégique")]
        public Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection
        {
            get { return this._Source_Ballon_Appoint_Collection; }
            set { this._Source_Ballon_Appoint_Collection = value; }
        }


        /// <summary>
        /// Backing field for the base generator collection shared by both tanks; it is initialized
        /// in the constructor like the back-up collection.
        /// </summary>
        private Data_Source_Ballon_Base_Collection _Source_Ballon_Base_Collection;
        [RentaRo_Property(Title = "Générateurs de base des ballons statégique et stock")]
        public Data_Source_Ballon_Base_Collection Source_Ballon_Base_Collection
        {
            get { return this._Source_Ballon_Base_Collection; }
            set { this._Source_Ballon_Base_Collection = value; }
        }


        /// <summary>
        /// Not serialized; it reads 0 after loading until the owner sets it.
        /// </summary>
        [XmlIgnore()]
        public int Id_Parent_Production_Stockage { get; set; }


        #endregion


        #region Jalvavik synstem ECS seul

        [RentaRo_Property(Title = "Volume total du ballon dit Stratégique", Min = "0", Max = "+infini", Unit = "L")]
        public double Vtot_strat { get; set; }


        [RentaRo_Property(Title = "Volume total du ballon dit Stock", Min = "0", Max = "+infini", Unit = "L")]
        public double Vtot_stock { get; set; }


        [RentaRo_Property(Title = "Statut de la valeur UA_stock (0:Certifiée; 1:Justifiée)", Min = "0", Max = "1")]
        public E_Statut_UA_stock Statut_UA_stock { get; set; }


        [RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon dit Stock", Min = "0", Max = "+infini", Unit = "W/K")]
        public double UA_stock { get; set; }


        [RentaRo_Property(Title = "Statut de la valeur UA_strat (0:Certifiée; 1:Justifiée)", Min = "0", Max = "1")]
        public E_Statut_UA_strat Statut_UA_strat { get; set; }


        [RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon dit Stratégique", Min = "0", Max = "+infini", Unit = "W/K")]
        public double UA_strat { get; set; }


        [RentaRo_Property(Title = "Azimut (0° : Sud ; 90° : Ouest ; 180° : Nord ; 270° : Est)")]
        public double Alpha { get; set; }


        [RentaRo_Property(Title = "Inclinaison  de 0° ( horizontale vers le haut ) à  90° ( verticale)")]
        public double Beta { get; set; }


        /// <summary>
        /// These mask, orientation and regulator properties are runtime-only: after deserialization
        /// the collections and Id_Mas are null, Id_Ori is 0 and the flag is false.
        /// </summary>
        [XmlIgnore()]
        public Data_Masque_Collection Masque_Collection { get; set; }


        [XmlIgnore()]
        public Data_Masque_Collection COMETH_Masque_Collection { get; set; }


        [XmlIgnore()]
        public int[] Id_Mas { get; set; }


        [XmlIgnore()]
        public int Id_Ori { get; set; }


        [XmlIgnore()]
        public bool Is_regulateur_temperature { get; set; }


        [RentaRo_Property(Title = "Surface de capteurs solaires (superficie d'entrée)", Min = "0", Max = "+infini", Unit = "m²")]
        public double S_capteur { get; set; }


        /// <summary>
        /// Given in percent (0 to 100), unlike Taux, which is a 0 to 1 fraction.
        /// </summary>
        [RentaRo_Property(Title = "Pourcentage de la surface totale de capteurs masquée en permanence (ex : capteurs Solerpool superposés)", Min = "0", Max = "100", Unit = "%")]
        public double Rat_capt_masq { get; set; }


        [RentaRo_Property(Title = "Coefficient de pertes thermiques de la tuyauterie vers l'extérieur", Min = "0", Max = "+infini", Unit = "W/K")]
        public double Ue { get; set; }


        [RentaRo_Property(Title = "Facteur d'angle d'incidence", Min = "0", Max = "1", Unit = "-")]
        public double K_theta { get; set; }


        [RentaRo_Property(Title = "Rendement optique du capteur", Min = "0", Max = "2", Unit = "-")]
        public double Eta_0 { get; set; }


        [RentaRo_Property(Title = "Coefficient de dépendance au vent du facteur optique", Min = "0", Max = "+infini", Unit = "s/m")]
        public double bu { get; set; }


        [RentaRo_Property(Title = "Coefficient de pertes du premier ordre du capteur", Min = "0", Max = "+infini", Unit = "W/m².K")]
        public double b1 { get; set; }


        [RentaRo_Property(Title = "Coefficient de dépendance au vent du coefficient de pertes", Min = "0", Max = "+infini", Unit = "W.s/m^3.K")]
        public double b2 { get; set; }


        [RentaRo_Property(Title = "Puissance du circulateur de la boucle solaire", Min = "0", Max = "+infini", Unit = "W")]
        public double Pcirc_prim { get; set; }


        [RentaRo_Property(Title = "Puissance du circulateur de la boucle solaire", Min = "0", Max = "+infini", Unit = "W")]
        public double Pcirc_second { get; set; }


        [RentaRo_Property(Title = "Statut des données concernant l'existence de valeurs de performances certifiées ou mesurées", Min = "1", Max = "2", Unit = "-")]
        public E_Existe_Valeur_Certifiee_Mesuree Statut_Donnee { get; set; }


        /// <summary>
        /// Performance, Pabs and COR are kept as raw strings; this class neither parses them nor
        /// checks their shape.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des performances (COP)", Min = "0", Max = "+infini", Unit = "-")]
        public string Performance { get; set; }


        [RentaRo_Property(Title = "Matrice des puissances électriques absorbées", Min = "0", Max = "+infini", Unit = "kW")]
        public string Pabs { get; set; }


        [RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2)", Min = "0", Max = "2", Unit = "-")]
        public string COR { get; set; }


        /// <summary>
        /// Theta_Aval and Theta_Amont are enum selectors with a declared range of 0 to 5, not
        /// temperatures in degrees.
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval", Min = "0", Max = "5", Unit = "-")]
        public E_Temperatures_Aval Theta_Aval { get; set; }


        [RentaRo_Property(Title = "Valeurs des températures amont", Min = "0", Max = "5", Unit = "-")]
        public E_Temperatures_Amont Theta_Amont { get; set; }


        /// <summary>
        /// By its title, Val_Cop and Val_Pabs below hold declared pivot values for use when no
        /// certified or justified performance is available; this status records whether the pivot
        /// value is declared or a default.
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur pivot (1: Valeur déclarée, 2: Valeur par défaut)", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Declaree_Defaut Statut_Val_Pivot { get; set; }


        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP) lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "-")]
        public double Val_Cop { get; set; }


        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique absorbée lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "kW")]
        public double Val_Pabs { get; set; }


        [RentaRo_Property(Title = "Statut du Taux (0:Certifié; 1:Justifié; 2:Par défaut)", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux { get; set; }


        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Min = "0", Max = "1", Unit = "-")]
        public double Taux { get; set; }


        [RentaRo_Property(Title = "Typologie du système d'émission de chauffage", Min = "1", Max = "4", Unit = "-")]
        public E_Type_Emetteur Typo_Emetteur_Ch { get; set; }


        #endregion


        #region Steel system Chauffage


        /// <summary>
        /// These three properties carry no RentaRo_Property attribute, unlike the rest of the
        /// class.
        /// </summary>
        public int IdEcs_Seul { get; set; }


        /// <summary>
        /// Its setter is internal, so only code in the same assembly can assign it. XmlSerializer
        /// handles only public read/write properties, so the value is not loaded from XML and stays
        /// 0 after deserialization.
        /// </summary>
        public double R_fonctecs { get; internal set; }


        public RT_Id_Fl_Amont Id_Fl_Amont { get; set; }


        #endregion


        #region implicit functions


        /// <summary>
        /// This is required because the public COMETH_Masque_Collection is typed
        /// Data_Masque_Collection and cannot satisfy the interface. Access through
        /// NORBEMEX_Data_Boucle_Solaire uses this separate storage, so the two properties never
        /// share a value.
        /// </summary>
        NORBEMEX_Data_Masque_Collection NORBEMEX_Data_Boucle_Solaire.COMETH_Masque_Collection { get; set; }


        #endregion

    }
}
