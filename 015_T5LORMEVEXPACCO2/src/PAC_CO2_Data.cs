/*
 * Holds the configuration of one generator as plain settable properties, with no calculation of
 * its own. The class is exported through MEF under the IData_Source_Ballon_Base_Extension contract
 * and serialized to XML under its own root element. Three identity properties (upstream fluid,
 * downstream fluid and generator function) return fixed constants and are left out of XML. Their
 * private setters only check that an incoming value matches that constant. The nested enums store
 * numeric codes in XML and carry display labels through RentaRo_EnumAttribute. Numeric limits
 * appear only as attribute metadata; no setter here enforces them.
 */
using System;
using System.ComponentModel.Composition;
using System.Xml.Serialization;

using RentaRo;
using RT2012.Extensions;


namespace T5_LORMEVEX_PAC_CO2
{
    /// <summary>
    /// XmlRoot names the document element when this class is serialized on its own. Export lets a
    /// MEF container that imports IData_Source_Ballon_Base_Extension discover and create this
    /// class.
    /// </summary>
    [XmlRoot("T5_LORMEVEX_PAC_CO2")]
    [Export(typeof(IData_Source_Ballon_Base_Extension))]
    public class PAC_CO2_Data:IData_Generateur_Thermodynamique, IData_Source_Ballon_Base_Extension
    {
        /// <summary>
        /// XmlEnum makes the XML carry the digit rather than the member name, so "1" reads back as
        /// Valeur_Declaree. Renaming a member does not change stored files, but renumbering one
        /// does.
        /// </summary>
        public enum E_Valeur_Declaree_Defaut:int
        {
            [XmlEnum("0")]
            [RentaRo_EnumAttribute("Valeur par défaut")]
            Valeur_Par_Defaut = 0,
            [XmlEnum("1")]
            [RentaRo_EnumAttribute("Valeur déclarée")]
            Valeur_Declaree = 1,
        }

        /// <summary>
        /// The numbering differs from E_Valeur_Declaree_Defaut. Here 1 is declared, 2 is default
        /// and 0 is not applicable, so casting a value from one of these enums to the other swaps
        /// the meaning.
        /// </summary>
        public enum E_Valeur_Declaree_Defaut_COP:int
        {
            [XmlEnum("0")]
            [RentaRo_EnumAttribute("Sans Objet")]
            Sans_Objet = 0,
            [XmlEnum("1")]
            [RentaRo_EnumAttribute("Valeur déclarée")]
            Valeur_Declaree = 1,
            [XmlEnum("2")]
            [RentaRo_EnumAttribute("Valeur par défaut")]
            Valeur_Par_Defaut = 2,
        }


        //2 Définition des performances de fonctionnement à charge partielle
        public enum E_Valeur_Certifie_Justifiee_Defaut : int
        {
            /// <summary>
            /// Certified is 0 and default is 2. The default value of an unset property of this type
            /// is therefore Valeur_Certifiee.
            /// </summary>
            [XmlEnum("0")]
            [RentaRo_EnumAttribute("Valeur certifiée")]
            Valeur_Certifiee = 0,
            [XmlEnum("1")]
            [RentaRo_EnumAttribute("Valeur justifiée")]
            Valeur_Justifiee = 1,
            [XmlEnum("2")]
            [RentaRo_EnumAttribute("Valeur par défaut")]
            Valeur_Par_Defaut = 2,
        }

        //3 Type de fonctionnement du compresseur en mode chauffage
        public enum E_Fonctionnement_Compresseur : int
        {
            /// <summary>
            /// The members start at 1, matching Min = "1" on Fonctionnement_Compresseur. No member
            /// has the value 0, which is what an unset property of this type holds.
            /// </summary>
            [XmlEnum("1")]
            [RentaRo_EnumAttribute("Fonctionnement en mode continu du compresseur ou en cycle marche arrêt du compresseur")]
            Fonctionnement_mode_continu_compresseur = 1,
            [XmlEnum("2")]
            [RentaRo_EnumAttribute("Fonctionnement en cycle marche arrêt du compresseur")]
            Fonctionnement_cycle_marche_arret_compresseur = 2,

        }

        //5 Valeurs des températures amont
        public enum E_Temperatures_Amont : int
        {
            /// <summary>
            /// The codes are cumulative: code N selects the first N temperatures of the fixed
            /// sequence 7, 20, -7, 2, 35 °C. For example, 3 selects 7, 20 and -7 °C. The code 0
            /// selects none.
            /// </summary>
            [XmlEnum("0")]
            [RentaRo_EnumAttribute("Sans objet")]
            Sans_objet = 0,
            [XmlEnum("1")]
            [RentaRo_EnumAttribute("7°C")]
            Sept_celsius = 1,
            [XmlEnum("2")]
            [RentaRo_EnumAttribute("7°C, 20°C")]
            Sept_et_Vingt_celcius = 2,
            [XmlEnum("3")]
            [RentaRo_EnumAttribute("7°C, 20°C, -7°C")]
            Sept_et_Vingt_et_Moins_Sept_celcius = 3,
            [XmlEnum("4")]
            [RentaRo_EnumAttribute("7°C, 20°C, -7°C, 2°C")]
            Sept_et_Vingt_et_Moins_Sept_et_Deux_celsius = 4,
            [XmlEnum("5")]
            [RentaRo_EnumAttribute("7°C, 20°C, -7°C, 2°C, 35°C")]
            Sept_et_Vingt_et_Moins_Sept_et_Deux_et_Trente_Cinq_celcius = 5,
        }
        //6 Valeurs des températures aval
        public enum E_Temperatures_Aval : int
        { 
            /// <summary>
            /// The same cumulative scheme applies over the sequence 15, 10, 20, 2, 26 °C. For
            /// example, 2 selects 15 and 10 °C.
            /// </summary>
            [XmlEnum("0")]
            [RentaRo_EnumAttribute("Sans objet")]
            Sans_objet = 0,
            [XmlEnum("1")]
            [RentaRo_EnumAttribute("15°C")]
            Quinze_celsius = 1,
            [XmlEnum("2")]
            [RentaRo_EnumAttribute("15°C, 10°C")]
            Quinze_et_Dix_celcius = 2,
            [XmlEnum("3")]
            [RentaRo_EnumAttribute("15°C, 10°C, 20°C")]
            Quinze_et_Dix_et_Vingt_celcius = 3,
            [XmlEnum("4")]
            [RentaRo_EnumAttribute("15°C, 10°C, 20°C, 2°C")]
            Quinze_et_Dix_celcius_Vingt_et_Deux_celcius = 4,
            [XmlEnum("5")]
            [RentaRo_EnumAttribute("15°C, 10°C, 20°C, 2°C, 26°C")]
            Quinze_et_Dix_et_Vingt_et_Deux_et_Vingt_Six_celcius = 5,
        }


        /// <summary>
        /// Identificateur du fluide amont. Doit valoir Air(2)
        /// </summary>
        [RentaRo_Property(Title = "Identificateur du fluide amont. Doit valoir Air(2)", Min = "2", Max = "2")]
        [XmlIgnore]
        public RT_Id_Fl_Amont Id_Fl_Amont
        {
            // The getter returns a constant, so the property reports Air whatever was loaded.
            // XmlIgnore keeps it out of the XML, so it is never read back from a file.
            get { return RT_Id_Fl_Amont.Air; }
            // The setter stores nothing. Assigning Air does nothing, and any other value throws.
            private set
            {
                // The comparison goes through the getter, so the expected value is always Air. The
                // message includes Name, which string.Format prints as empty when Name is null.
                if (value != Id_Fl_Amont)
                    throw new Exception(string.Format("Id_Fl_Amont non valide dans {0}, voulu={1}", this.Name, this.Id_Fl_Amont));
            }
        }

        /// <summary>
        /// The property holds only an integer identifier. RentaRo_Link records the path of the
        /// section this identifier points to.
        /// </summary>
        [RentaRo_Property(Title = "Identifiant de la source amont")]
        [RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont { get; set; }

        [RentaRo_Property(Title = "Index")]
        public int Index { get; set; }


        /// <summary>
        /// Name is used in the exception messages thrown by the fixed-value setters.
        /// </summary>
        [RentaRo_Property(Title = "Nom")]
        public string Name { get; set; }

        /// <summary>
        /// Min = "1" and Max = "+infini" are metadata only. Zero or a negative count can still be
        /// assigned.
        /// </summary>
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Min = "1", Max = "+infini")]
        public int Rdim { get; set; }


        /// <summary>
        /// Identificateur du fluide aval. Doit valoir Eau(1)
        /// </summary>
        [RentaRo_Property(Title = "Identificateur du fluide aval. Doit valoir Eau(1)", Min = "1", Max = "1")]
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval
        {
            // The getter always returns Eau and is excluded from XML, just like Id_Fl_Amont.
            get { return E_Id_Fluide.Eau; }
            private set
            {
                // Only Eau passes this check; any other value throws with the generator's Name and
                // the expected fluid.
                if (value != Id_Fl_Aval)
                    throw new Exception(string.Format("Id_Fl_Aval non valide dans {0}, voulu={1}", this.Name, this.Id_Fl_Aval));
            }
        }


        /// <summary>
        /// Fonction du générateur. Doit valoir ECS (3)
        /// </summary>
        [RentaRo_Property(Title = "Fonction du générateur. Doit valoir ECS (3)", Min = "3", Max = "3")]
        [XmlIgnore]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen 
        {
            // The getter returns ECS as a constant, so every instance reports the same function.
            get { return RT_Types_Fonctionnements_Generateur.ECS; }
            private set
            {
                // Same guard: only ECS is accepted, because the getter returns it as a
                // constant.
                if (value != Id_Fou_Gen)
                    throw new Exception(string.Format("Id_Fou_Gen non valide dans {0}, voulu={1}", this.Name, this.Id_Fou_Gen));
            }
        }

        /// <summary>
        /// Indice de priorité du générateur en ECS
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité du générateur en ECS")]
        [XmlIgnore]
        public int Idpriorite_Ecs { get { return 1; } set {} }

        /// <summary>
        /// The matrix is kept as raw text. This class neither parses it nor checks its shape
        /// against Theta_Amont or Theta_Aval.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des performances (COP)", Min = "0", Max = "+infini", Unit = "-")]
        public string Performance { get; set; }

        /// <summary>
        /// This is also an unparsed string. Its units are kW, whereas Performance is dimensionless.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des puissances électriques absorbées", Min = "0", Max = "+infini", Unit = "kW")]
        public string Pabs { get; set; }

        //109 Matrice des indicateurs de certification (1) ou de justification (2)
        [RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2)", Min = "0", Max = "2", Unit = "-")]
        public string COR { get; set; }

        //186 Valeurs des températures aval
        [RentaRo_Property(Title = "Valeurs des températures aval", Min = "0", Max = "5", Unit = "-")]
        public E_Temperatures_Aval Theta_Aval { get; set; }

        //188 Valeurs des températures amont
        [RentaRo_Property(Title = "Valeurs des températures amont", Min = "0", Max = "5", Unit = "-")]
        public E_Temperatures_Amont Theta_Amont { get; set; }


        /// <summary>
        /// The codes start at 1, so an unset Statut_Donnee holds 0, which matches no member here.
        /// </summary>
        public enum E_Existe_Valeur_Certifiee_Mesuree : int
        {
            [XmlEnum("1")]
            [RentaRo_EnumAttribute("Il existe des valeurs de performance certifiées ou mesurées")]
            Val_Perf_Certifiee_ou_Mesuree = 1,
            [XmlEnum("2")]
            [RentaRo_EnumAttribute("Il n’existe aucune valeur certifiée ou mesurée")]
            Aucune_Val_Perf_Certifiee_ou_Mesuree = 2,

        }
        //107 Statut des données concernant l'existence de valeurs de performances certifiées ou mesurées
        [RentaRo_Property(Title = "Statut des données concernant l'existence de valeurs de performances certifiées ou mesurées", Min = "1", Max = "2", Unit = "-")]
        public E_Existe_Valeur_Certifiee_Mesuree Statut_Donnee { get; set; }





        //112 Valeur pivot déclarée de la performance (COP) lorsqu’il n’y a pas de performance certifiée ou justifiée
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP) lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "-")]
        public double Val_Cop { get; set; }

        //117 Valeur pivot déclarée de la puissance électrique absorbée lorsqu’il n’y a pas de performance certifiée ou justifiée
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique absorbée lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "kW")]
        public double Val_Pabs { get; set; }

        //113 Statut de la valeur pivot en mode ECS (1: Valeur déclarée, 2: Valeur par défaut)
        [RentaRo_Property(Title = "Statut de la valeur pivot en mode ECS (1: Valeur déclarée, 2: Valeur par défaut)", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Declaree_Defaut_COP Statut_Val_Pivot { get; set; }

        //121 Statut de la valeur de Taux
        [RentaRo_Property(Title = "Statut de la valeur de Taux", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux { get; set; }

        /// <summary>
        /// This is a fraction between 0 and 1 according to the metadata. For example, 0.05 means
        /// auxiliaries take 5 % of the power. Its status is described separately by Statut_Taux.
        /// </summary>
        [RentaRo_Property(Title = "Part de puissance des auxiliaires", Min = "0", Max = "1")]
        public double Taux { get; set; }

        //132  Type de fonctionnement du compresseur en mode chauffage
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur en mode chauffage", Min = "1", Max = "2", Unit = "-")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur { get; set; }

        //134 Statut de la définition des performances à charge partielle
        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Min = "0", Max = "1", Unit = "-")]
        public E_Valeur_Declaree_Defaut Statut_Fonct_Part { get; set; }

        //135 Statuts des valeurs utilisées pour paramétrer le fonctionnement continu
        [RentaRo_Property(Title = "Statuts des valeurs utilisées pour paramétrer le fonctionnement continu", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu { get; set; }

        //136 Taux minimal de charge en fonctionnement continu
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Min = "0", Max = "1", Unit = "-")]
        public double LRContmin { get; set; }


        //137 Correction de performance en fonction de la charge à LRcontmin
        [RentaRo_Property(Title = "Correction de performance en fonction de la charge à LRcontmin", Min = "0", Max = "2", Unit = "-")]
        public double CCP_LRcontmin { get; set; }
    }

}
