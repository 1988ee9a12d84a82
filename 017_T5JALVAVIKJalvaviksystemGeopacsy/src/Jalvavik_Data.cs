using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.PlugOut;
using RT2012.Extensions.Production_Stockage;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Xml.Serialization;

namespace T5_JALVAVIK_Jalvaviksystem_Geopacsystem
{
    /// <summary>
    /// The MEF export under the extension interface is what lets the host discover this type; the
    /// XmlRoot name fixes the root element of saved files, so renaming it breaks loading of
    /// existing documents.
    /// </summary>
    [Export(typeof(IData_Production_Stockage_Extension))]
    [XmlRoot("T5_JALVAVIK_Jalvaviksystem_Geopacsystem")]

    public class Jalvavik_Data : IData_Production_Stockage_Extension, NORBEMEX_Data_Assemblage_Ballon
    {
        /// <summary>
        /// The XmlEnum values are what get written to XML, not the member names, so reordering or
        /// renaming members is harmless but changing these strings breaks files already saved.
        /// </summary>
        public enum E_Statut_Performances
        {
            /// <summary>
            /// The display text comes from the RentaRo_Enum attribute and matches the digits
            /// listed in the Statut_Performances property title.
            /// </summary>
            [RentaRo_Enum("Certifié")]
            [XmlEnum("0")]
            Certifie = 0,
            [RentaRo_Enum("Justifié")]
            [XmlEnum("1")]
            Justifie = 1,
            [RentaRo_Enum("Déclaré")]
            [XmlEnum("2")]
            Declare = 2,
            [RentaRo_Enum("Par défaut")]
            [XmlEnum("3")]
            Defaut = 3,
        }

        /// <summary>
        /// Only two statuses are allowed for the stock tank loss coefficient, matching the Min 0
        /// and Max 1 declared on Statut_UA_stock.
        /// </summary>
        public enum E_Statut_UA_stock
        {
            [RentaRo_Enum("Certifiée")]
            [XmlEnum("0")]
            Certifiee = 0,
            [RentaRo_Enum("Justifiée")]
            [XmlEnum("1")]
            Justifiee = 1,
        }

        /// <summary>
        /// Kept as a separate type from E_Statut_UA_stock although the values are identical, so
        /// each loss coefficient status serializes and validates on its own.
        /// </summary>
        public enum E_Statut_UA_strat
        {
            [RentaRo_Enum("Certifiée")]
            [XmlEnum("0")]
            Certifiee = 0,
            [RentaRo_Enum("Justifiée")]
            [XmlEnum("1")]
            Justifiee = 1,
        }

        /// <summary>
        /// The values 0 and 1 here must stay aligned with the range and labels given on the
        /// Type_Systeme property.
        /// </summary>
        public enum E_Type_systeme
        {
            [RentaRo_Enum("Jalvaviksystem")]
            [XmlEnum("0")]
            Jalvaviksystem = 0,
            [RentaRo_Enum("Geopacsystem")]
            [XmlEnum("1")]
            Geopacsystem = 1,
        }


        private Data_Source_Ballon_Base_Collection _Source_Ballon_Base_Collection;

        private Data_Source_Ballon_Appoint_Collection _Source_Ballon_Appoint_Collection;

        /// <summary>
        /// Both source collections are created here so a newly built instance never exposes null
        /// collections; XML deserialization also runs this constructor before filling properties,
        /// so a document lacking those elements keeps empty collections.
        /// </summary>
        public Jalvavik_Data()
        {
            // Replacing either collection through its setter bypasses this initialization, so
            // assigning null leaves the property null for any later reader.
            this._Source_Ballon_Base_Collection = new Data_Source_Ballon_Base_Collection();
            this._Source_Ballon_Appoint_Collection = new Data_Source_Ballon_Appoint_Collection();
        }

        /// <summary>
        /// The finalizer only drops references to the two collections; it releases no unmanaged
        /// resource, so it can be removed without changing saved or computed data.
        /// </summary>
        ~Jalvavik_Data()
        {
            this._Source_Ballon_Base_Collection = null;
            this._Source_Ballon_Appoint_Collection = null;
        }

        #region Plug_Out

        /// <summary>
        /// Liste des combinaisons Echangeur_Generateur_Ballon
        /// </summary>
        [XmlIgnore]
        public List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon> Assemblage_Echangeur_Generateur_Ballon_Collection { get; set; }
        #endregion


        #region Plug_In

        /// <summary>
        /// Indice de priorité du générateur pour l'utilisation du stockage en chauffage
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Indice de priorité du générateur en chauffage")]
        public int Idpriorite_Ch
        {
            // Fixed at 99 and never read from XML, so every instance reports the same heating
            // priority; 99 is much larger than the ECS priority of 1 returned below.
            get { return 99; }
        }

        /// <summary>
        /// Indice de priorité du générateur pour l'utilisation du stockage en ECS
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Indice de priorité du générateur en ECS")]
        public int Idpriorite_Ecs
        {
            // Fixed at 1 for domestic hot water and excluded from serialization, so any value in a
            // saved file is ignored.
            get { return 1; }
        }

        /// <summary>
        /// Identificateur du fluide aval
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Identificateur du fluide aval. Doit valoir Eau(1)", Min = "1", Max = "1")]
        public E_Id_Fluide Id_Fl_Aval
        {
            // Always water; the property title declares Min and Max both 1, so no other fluid is
            // accepted.
            get { return E_Id_Fluide.Eau; }
        }
        /// <summary>
        /// Fonction du générateur en production et stockage ECS
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Fonction du générateur. Doit valoir ECS (3)", Min = "3", Max = "3")]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            // Taken from a shared default rather than stored, so this instance cannot hold a
            // different generator function; the title requires the value 3.
            get { return _Ges_GENERATEUR_STOCKAGE.Default_value_idfougen; }
        }
        /// <summary>
        /// Fonction du stockage en production et stockage ECS
        /// </summary>
        [XmlIgnore]
        [RentaRo_Property(Title = "Fonction du stockage. Doit valoir ECS (3)", Min = "3", Max = "3")]
        public RT_Id_FouGen_Mode1 Id_Fou_Sto
        {
            // Also a shared default outside this class, bound by Min and Max to 3 in the same way
            // as Id_Fou_Gen.
            get { return _Ges_GENERATEUR_STOCKAGE.Default_value_idfousto; }
        }

        /// <summary>
        /// Index
        /// </summary>
        [RentaRo_Property(Title = "Index")]
        public int Index { get; set; }

        /// <summary>
        /// Nom
        /// </summary> 
        [RentaRo_Property(Title = "Nom")]
        public string Name { get; set; }

        /// <summary>
        /// Liste de sources thermiques d'un ballon appoint (pour la bonne tenue des déclarations COMETH)
        /// </summary>
        [RentaRo_Property(Title = "Générateurs d'appoint du ballon stratégique")]
        public Data_Source_Ballon_Appoint_Collection Source_Ballon_Appoint_Collection
        {
            // The setter stores the given reference without copying, so callers that keep it can
            // still change the collection held here.
            get { return _Source_Ballon_Appoint_Collection; }
            set { _Source_Ballon_Appoint_Collection = value; }
        }

        /// <summary>
        /// Liste de sources thermiques d'un ballon (pour la bonne tenue des déclarations COMETH)
        /// </summary>
        [RentaRo_Property(Title = "Générateurs de base des ballons statégique et stock")]
        public Data_Source_Ballon_Base_Collection Source_Ballon_Base_Collection
        {
            // Same rule as the backup source collection: the assigned instance is shared, not
            // copied.
            get { return _Source_Ballon_Base_Collection; }
            set { _Source_Ballon_Base_Collection = value; }
        }

        /// <summary>
        /// Volume total du ballon dit Stratégique
        /// </summary>
        [RentaRo_Property(Title = "Volume total du ballon dit Stratégique", Min = "0", Max = "+infini", Unit = "L")]
        public double Vtot_strat { get; set; }

        /// <summary>
        /// Volume total du ballon dit Stock
        /// </summary>
        [RentaRo_Property(Title = "Volume total du ballon dit Stock", Min = "0", Max = "+infini", Unit = "L")]
        public double Vtot_stock { get; set; }

        /// <summary>
        /// Statut de la valeur UA_stock
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur UA_stock (0:Certifiée; 1:Justifiée)", Min = "0", Max = "1")]
        public E_Statut_UA_stock Statut_UA_stock { get; set; }

        /// <summary>
        /// Coefficient de pertes thermiques du ballon dit Stock
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon dit Stock", Min = "0", Max = "+infini", Unit = "W/K")]
        public double UA_stock { get; set; }

        /// <summary>
        /// Statut de la valeur UA_strat
        /// </summary>
        [RentaRo_Property(Title = "Statut de la valeur UA_strat (0:Certifiée; 1:Justifiée)", Min = "0", Max = "1")]
        public E_Statut_UA_strat Statut_UA_strat { get; set; }

        /// <summary>
        /// Coefficient de pertes thermiques du ballon dit Stratégique
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de pertes thermiques du ballon dit Stratégique", Min = "0", Max = "+infini", Unit = "W/K")]
        public double UA_strat { get; set; }

        /// <summary>
        /// Surface de capteurs solaires (superficie d'entrée)
        /// </summary> 
        [RentaRo_Property(Title = "Surface de capteurs solaires (superficie d'entrée)", Min = "0", Max = "+infini", Unit = "m²")]
        public double S_capteur { get; set; }

        /// <summary>
        /// Pourcentage de la surface totale de capteurs masquée en permanence
        /// </summary>
        [RentaRo_Property(Title = "Pourcentage de la surface totale de capteurs masquée en permanence (ex : capteurs Pelrodex superposés)", Min = "0", Max = "100", Unit = "%")]
        public double Rat_capt_masq { get; set; }

        /// <summary>
        /// Coefficient de pertes thermiques de la tuyauterie vers l'extérieur
        /// </summary>  
        [RentaRo_Property(Title = "Coefficient de pertes thermiques de la tuyauterie vers l'extérieur", Min = "0", Max = "+infini", Unit = "W/K")]
        public double Ue { get; set; }

        /// <summary>
        /// Facteur d'angle d'incidence
        /// </summary> 
        [RentaRo_Property(Title = "Facteur d'angle d'incidence", Min = "0", Max = "1", Unit = "-")]
        public double K_theta { get; set; }

        /// <summary>
        /// Rendement optique du capteur
        /// </summary>   
        [RentaRo_Property(Title = "Rendement optique du capteur", Min = "0", Max = "1", Unit = "-")]
        public double Eta_0 { get; set; }

        /// <summary>
        /// Coefficient de dépendance au vent du facteur optique
        /// </summary>  
        [RentaRo_Property(Title = "Coefficient de dépendance au vent du facteur optique", Min = "0", Max = "+infini", Unit = "s/m")]
        public double bu { get; set; }

        /// <summary>
        /// Coefficient de pertes du premier ordre du capteur
        /// </summary>   
        [RentaRo_Property(Title = "Coefficient de pertes du premier ordre du capteur", Min = "0", Max = "+infini", Unit = "W/m².K")]
        public double b1 { get; set; }

        /// <summary>
        /// Coefficient de dépendance au vent du coefficient de pertes
        /// </summary>   
        [RentaRo_Property(Title = "Coefficient de dépendance au vent du coefficient de pertes", Min = "0", Max = "+infini", Unit = "W.s/m^3.K")]
        public double b2 { get; set; }

        /// <summary>
        /// Puissance du circulateur de la boucle solaire
        /// </summary>    
        [RentaRo_Property(Title = "Puissance du circulateur de la boucle solaire", Min = "0", Max = "+infini", Unit = "W")]
        public double Pcirc_prim { get; set; }

        /// <summary>
        /// Type de système associé au stockage
        /// </summary>
        [RentaRo_Property(Title = "Type de système associé au stockage (0:Jalvaviksystem; 1:Geopacsystem)", Min = "0", Max = "1")]
        public E_Type_systeme Type_Systeme { get; set; }

        /// <summary>
        /// Nombre de Jalsarel associé au stockage
        /// </summary>
        [RentaRo_Property(Title = "Nombre de Jalsarel associé au stockage", Min = "1", Max = "+infini", Unit = "-")]
        public int Rdim { get; set; }

        /// <summary>
        /// Statut des performances associées au stockage
        /// </summary>
        [RentaRo_Property(Title = "Statut des performances (0:Certifié; 1:Justifié; 2:Déclaré; 3:Par défaut)", Min = "0", Max = "3")]
        public E_Statut_Performances Statut_Performances { get; set; }

        /// <summary>
        /// Valeur pivot du COP (à 10/45°C) associée au stockage
        /// </summary>   
        [RentaRo_Property(Title = "Valeur pivot du COP (à +10/45°C)", Min = "0", Max = "+infini", Unit = "-")]
        public double COP_pivot { get; set; }

        /// <summary>
        /// Valeur pivot de la puissance absorbée (à 10/45°C) associée au stockage
        /// </summary>   
        [RentaRo_Property(Title = "Valeur pivot de la puissance absorbée (à +10/45°C)", Min = "0", Max = "+infini", Unit = "kW")]
        public double Pabs_pivot { get; set; }

        /// <summary>
        /// Valeur du COP (à 10/65°C) associée au stockage
        /// </summary>     
        [RentaRo_Property(Title = "Valeur du COP à +10/65°C", Min = "0", Max = "+infini", Unit = "-")]
        public double COP_10_65 { get; set; }

        /// <summary>
        /// Valeur de la puissance absorbée (à +10/65°C) associée au stockage
        /// </summary>   
        [RentaRo_Property(Title = "Valeur de la puissance absorbée à +10/65°C", Min = "0", Max = "+infini", Unit = "kW")]
        public double Pabs_10_65 { get; set; }

        /// <summary>
        /// Part de la puissance électrique des auxiliaires dans la puissance
        /// électrique totale associée au stockage
        /// </summary>  
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Min = "0", Max = "1", Unit = "-")]
        public double Taux { get; set; }
        /// <summary>
        /// Puissance du circulateur pour le circuit secondaire (entre PAC et ballons)
        /// </summary>    
        [RentaRo_Property(Title = "Puissance du circulateur pour le circuit secondaire (entre PAC et ballons)", Min = "0", Max = "+infini", Unit = "W")]
        public double Pcirc_second { get; set; }

        #endregion
    }

    /// <summary>
    /// Fonctions imposées au générateur et au stockage d'une production et stockage ECS
    /// (les deux doivent valoir ECS, 3).
    /// </summary>
    internal static class _Ges_GENERATEUR_STOCKAGE
    {
        internal const RT_Types_Fonctionnements_Generateur Default_value_idfougen = RT_Types_Fonctionnements_Generateur.ECS;
        internal const RT_Id_FouGen_Mode1 Default_value_idfousto = RT_Id_FouGen_Mode1.ECS;
    }
}
