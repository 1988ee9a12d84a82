/*
 * Gathers the inputs of a single machine that works in ECS, heating and cooling, and routes each
 * value to the sub-generator object for that function, so the sub-generators hold the state that
 * later code reads. Field initializers create three private sub-generators, and the constructor
 * then registers those same instances in a dictionary keyed by function and selects ECS as the
 * current function. Most properties pass straight through to one sub-generator. A few setters copy
 * one value into all three, some properties return fixed constants and ignore what is assigned,
 * and reading Id_Fl_Amont writes into all three sub-generators as a side effect. XmlSerializer
 * builds the object through the parameterless constructor, so the sub-generators exist before any
 * deserialized setter forwards to them.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using RentaRo;
using RE2020.Extensions.Obridex;
using System.ComponentModel.Composition;
using RE2020.Extensions;
using RE2020.Entree.Gen.Obridex_Pkom4;
using RE2020.Entree.Gen.Obridex_Pkom4.ElementsBase;
using RE2020.Extensions.Enums;
using RE2020.Entree.Gen.Obridex_Pkom4.Elements;
using RE2020.Extensions.Obridex.Enums;

namespace RE2020.Entree.Gen
{
    /// <summary>
    /// Data object for one heat pump that serves ECS, heating and cooling. MEF exports it under
    /// IData_Source_Ballon_Base_Extension. Almost every property stores its value on one of three
    /// per-function sub-generators rather than on this object. Read/write public properties without
    /// XmlIgnore are serialized under the T5_OBRIDEX_PKOM4_CLASSIC root, so deserializing runs the
    /// setters in document order.
    /// </summary>
    [Export(typeof(IData_Source_Ballon_Base_Extension))]
    [XmlRootAttribute("T5_OBRIDEX_PKOM4_CLASSIC")]
    public class T5_Obridex_Pkom4_Data : Data_Object_Base, IData_Generateur_Thermodynamique, IRT_Data_Generateur, IData_Source_Ballon_Base_Extension, NORBEMEX_Data_Generateur, IRT_Data_Source_Ballon_Base, IData_Extension, IData_Service_ECS, IData_Service_Chauffage, IData_Service_Refroidissement
    {

        /// <summary>
        /// Maps CH, FR and ECS to the same three instances held in the private fields below, so a
        /// change made through the dictionary is seen through the properties, and the reverse. It
        /// holds only these three keys, so a lookup with the indexer for any other EnumIdFonction
        /// value throws KeyNotFoundException.
        /// </summary>
        internal Dictionary<EnumIdFonction, T5_Obridex_Pkom4_Base> ListeGenerateurParFonction;
        /// <summary>
        /// Field initializers run before the constructor body, so all three sub-generators are
        /// non-null by the time the dictionary is built from them.
        /// </summary>
        private T5_Obridex_Pkom4_Classic_Ecs _GenerateurEcs = new T5_Obridex_Pkom4_Classic_Ecs();
        private T5_Obridex_Pkom4_Classic_Chauffage _GenerateurChauffage = new T5_Obridex_Pkom4_Classic_Chauffage();
        private T5_Obridex_Pkom4_Classic_Refroidissement _GenerateurRefroidissement = new T5_Obridex_Pkom4_Classic_Refroidissement();

        // Constructeur
        public T5_Obridex_Pkom4_Data()
        {
            ListeGenerateurParFonction = new Dictionary<EnumIdFonction, T5_Obridex_Pkom4_Base>()
            {
                { EnumIdFonction.CH, _GenerateurChauffage },
                { EnumIdFonction.FR, _GenerateurRefroidissement},
                { EnumIdFonction.ECS, _GenerateurEcs}
            };
            // Starts on the ECS function. IdFonction is XmlIgnore, so after deserialization it
            // keeps this constructor value, not the value it had when the object was saved.
            IdFonction = EnumIdFonction.ECS;
        }

        /// <summary>
        /// XmlSerializer does not write internal members, so this accessor and the two below stay
        /// out of the XML whether or not they carry XmlIgnore. They give code in the assembly
        /// direct access to the per-function objects.
        /// </summary>
        [XmlIgnore]
        internal T5_Obridex_Pkom4_Classic_Ecs GenerateurEcs => _GenerateurEcs;

        internal T5_Obridex_Pkom4_Classic_Chauffage GenerateurChauffage => _GenerateurChauffage;

        internal T5_Obridex_Pkom4_Classic_Refroidissement GenerateurRefroidissement => _GenerateurRefroidissement;

        /// <summary>
        /// Current function selector; within this class only the constructor assigns it.
        /// </summary>
        [XmlIgnore]
        internal EnumIdFonction IdFonction { get; set; }


        //************ Base
        [RentaRo_Property(("Identificateur du fluide amont."), Min = "1", Max = "2")]
        [XmlIgnore]
        public RT_Id_Fl_Amont Id_Fl_Amont
        {
            // Reading this property pushes Exterieur into the Donnees of all three sub-generators.
            // There is no setter, so code that needs those fields filled must read it at least
            // once. The return value is always Exterieur, whatever the sub-generators held before.
            get
            {
                _GenerateurEcs.Donnees.Id_Fl_Amont = RT_Id_Fl_Amont.Exterieur;
                _GenerateurChauffage.Donnees.Id_Fl_Amont = RT_Id_Fl_Amont.Exterieur;
                _GenerateurRefroidissement.Donnees.Id_Fl_Amont = RT_Id_Fl_Amont.Exterieur;

                return RT_Id_Fl_Amont.Exterieur; 
            }
        }

        /// <summary>
        /// Plain value kept on this object and serialized; it is not forwarded to any
        /// sub-generator.
        /// </summary>
        [RentaRo_Link("Identifiant de la source amont", "projet/generation/source_amont")]
        public int Id_Source_Amont { get; set; }

        [RentaRo_Property("Nombre de générateurs identiques", Min = "1", Max = "+infini", Unit = "-")]
        [XmlIgnore]
        public int Rdim
        {
            // Always 1, whatever was last assigned.
            get { return 1; }
            set 
            { 
                // The assigned value is discarded and each sub-generator gets Rdim = 1. Setting 5
                // therefore leaves all three at 1, and the getter still returns 1. Because of
                // XmlIgnore, deserialization never calls this setter.
                _GenerateurEcs.Donnees.Rdim = 1; 
                _GenerateurChauffage.Donnees.Rdim = 1; 
                _GenerateurRefroidissement.Donnees.Rdim = 1;        
            }
        }

        [RentaRo_Property("Identificateur du fluide aval. Doit valoir Air (2)", Min = "1", Max = "2", Unit = "-")]
        [XmlIgnore]
        public E_Id_Fluide Id_Fl_Aval
        {
            get 
            {
                // Reports Air without looking at what the sub-generators hold.
                return E_Id_Fluide.Air;
            }
            private set
            {
                // Writes one fluid per function: water downstream for ECS, air for heating and
                // cooling. The assigned value is ignored, and the private setter can only be
                // reached from inside this class.
                _GenerateurEcs.Donnees.Id_Fl_Aval = E_Id_Fluide.Eau;
                _GenerateurChauffage.Donnees.Id_Fl_Aval = E_Id_Fluide.Air;
                _GenerateurRefroidissement.Donnees.Id_Fl_Aval = E_Id_Fluide.Air;
            }
        }
    
        /// <summary>
        /// Get-only and without XmlIgnore. XmlSerializer skips public properties that have no
        /// setter, so this constant never appears in the XML.
        /// </summary>
        [RentaRo_Property("Fonctions du générateur.", Min = "6", Max = "6", Unit = "-")]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get { return RT_Types_Fonctionnements_Generateur.Simultanee_Separee; }
        }

        [RentaRo_Property("Indice de priorité du générateur en ECS", Min = "1", Max = "+infini", Unit = "-")]
        [XmlIgnore]
        public int Idpriorite_Ecs
        {
            // Fixed priority of 1. Like the heating and cooling priorities below, it has no setter
            // and no backing state.
            get { return 1; }
        }

        [RentaRo_Property("Indice de priorité en chauffage", Min = "1", Max = "+infini", Unit = "-")]
        [XmlIgnore]
        public int Idpriorite_Ch
        {
            get { return 1; }
        }

        /// <summary>
        /// Kept on this object, not on a sub-generator, and excluded from the XML, so a freshly
        /// constructed or deserialized instance holds 0.0.
        /// </summary>
        [RentaRo_Property("Theta_max_av_IGen")]
        [XmlIgnore]
        public double Theta_max_av_IGen { get; set; }

        [RentaRo_Property("Indice de priorité en refroidissement", Min = "1", Max = "+infini", Unit = "-")]
        [XmlIgnore]
        public int Idpriorite_Fr
        {
            get { return 1; }
        }

        /// <summary>
        /// Same storage rules as Theta_max_av_IGen: local, not serialized, and 0.0 after
        /// construction.
        /// </summary>
        [RentaRo_Property("Theta_min_av_IGen")]
        [XmlIgnore]
        public double Theta_min_av_IGen { get; set; }

        //************ Ecs

        [RentaRo_Property("Débit volumique total d'air traversant l'évaporateur en mode ECS", Min = "0", Max = "+infini", Unit = "m3/h")]
        public double Qv_Air_evap_tot_Ecs
        {
            // Airflow is set only for ECS; this class never writes an evaporator airflow to the
            // heating or cooling sub-generator.
            get { return _GenerateurEcs.Qv_Air_evap_tot; }
            set { _GenerateurEcs.Qv_Air_evap_tot = value; }
        }

        [RentaRo_Property("Matrice des performances (COP) en mode ECS", Min = "0", Max = "+infini", Unit = "-")]
        public string Performance_Ecs
        {
            // The matrix travels as raw text. Nothing here parses or checks it, so malformed text
            // reaches the ECS sub-generator unchanged.
            get { return _GenerateurEcs.MatriceTexteEntreePerformance; }
            set { _GenerateurEcs.MatriceTexteEntreePerformance = value; }
        }

        [RentaRo_Property("Matrice des puissances électriques absorbées en mode ECS", Min = "0", Max = "+infini", Unit = "kW")]
        public string Pabs_Ecs
        {
            get { return _GenerateurEcs.MatriceTexteEntreePabs; }
            set { _GenerateurEcs.MatriceTexteEntreePabs = value; }
        }

        [RentaRo_Property("Matrice des indiateurs de certification (1) ou de justification (2) en mode ECS", Min = "0", Max = "2", Unit = "-")]
        public string COR_Ecs
        {
            get { return _GenerateurEcs.MatriceTexteEntreeCor; }
            set { _GenerateurEcs.MatriceTexteEntreeCor = value; }
        }

        [RentaRo_Property("Valeurs des températures aval pour la PAC Air extérieur/Eau en mode ECS", Min = "0", Max = "7", Unit = "-")]
        public E_Temperatures_Aval_Ecs Theta_Aval_Ecs
        {
            // The enum is stored as its underlying int in ChoixTempAval and cast back on read, so
            // a member whose value is 3 is held as 3 and returned as the same member. The
            // attribute's range is not enforced here, and an int outside the named members still
            // comes back cast to E_Temperatures_Aval_Ecs.
            get { return (E_Temperatures_Aval_Ecs) _GenerateurEcs.ChoixTempAval; }
            set { _GenerateurEcs.ChoixTempAval = (int)value; }
        }

        [RentaRo_Property("Valeurs des températures amont pour la PAC Air extérieur/Eau en mode ECS", Min = "0", Max = "5", Unit = "-")]
        public E_Temperatures_Amont_Ecs Theta_Amont_Ecs
        {
            // Same int round trip as Theta_Aval_Ecs, through ChoixTempAmont.
            get { return (E_Temperatures_Amont_Ecs)_GenerateurEcs.ChoixTempAmont; }
            set { _GenerateurEcs.ChoixTempAmont = (int)value; }
        }


        [RentaRo_Property("Arrêt de la PAC dû aux limites des températures des sources en mode ECS", Min = "0", Max = "2", Unit = "-")]
        public E_Lim_Theta Lim_Theta_Ecs
        {
            // The limit mode and the two thresholds below apply to the ECS sub-generator only;
            // heating and cooling keep their own copies further down.
            get { return _GenerateurEcs.LimTheta; }
            set { _GenerateurEcs.LimTheta = value; }
        }

        [RentaRo_Property("Température maximale aval au delà de laquelle la PAC ne peut plus fonctionner en mode ECS", Min = "0", Max = "+infini", Unit = "°C")]
        public double Theta_Max_Av_Ecs
        {
            get { return _GenerateurEcs.Theta_Max_Av; }
            set { _GenerateurEcs.Theta_Max_Av = value; }
        }

        [RentaRo_Property("Température minimale amont en-dessous de laquelle la PAC ne peut plus fonctionner en mode ECS", Min = "-infini", Max = "+infini", Unit = "°C")]
        public double Theta_Min_Am_Ecs
        {
            // The attribute allows -infini, so negative upstream temperatures are accepted. No
            // range check is made on the way to the sub-generator.
            get { return _GenerateurEcs.Theta_Min_Am; }
            set { _GenerateurEcs.Theta_Min_Am = value; }
        }

        [RentaRo_Property("Statut des données concernant l'existence de valeurs de performances certifiées ou mesurées en mode ECS", Min = "1", Max = "2", Unit = "-")]
        public E_Existe_Valeur_Certifiee_Mesuree Statut_Donnee_Ecs
        {
            get { return _GenerateurEcs.StatutDonnee; }
            set { _GenerateurEcs.StatutDonnee = value; }
        }

        [RentaRo_Property("Type de fonctionnement du compresseur en mode ECS", Min = "1", Max = "2", Unit = "-")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Ecs 
        {
            get { return _GenerateurEcs.Fonctionnement_Compresseur; }
            set { _GenerateurEcs.Fonctionnement_Compresseur = value; }
        }

        [RentaRo_Property("Statut de la définition des performances à charge partielle", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Declaree_Defaut Statut_Fonct_Part_Ecs
        {
            get { return _GenerateurEcs.Statut_Fonct_Part; }
            set { _GenerateurEcs.Statut_Fonct_Part = value; }
        }

        [RentaRo_Property("Statuts des valeurs utilisées pour paramétrer le fonctionnement continu", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Ecs
        {
            get { return _GenerateurEcs.Statut_Fonctionnement_Continu; }
            set { _GenerateurEcs.Statut_Fonctionnement_Continu = value; }
        }

        [RentaRo_Property("Taux minimal de charge en fonctionnement continu en mode chauffage", Min = "0", Max = "1", Unit = "-")]
        public double LRcontmin_Ecs
        {
            // Goes to the ECS sub-generator's initial field. Heating and cooling keep their own
            // LRContminInitial, so the three values can differ.
            get { return (double) _GenerateurEcs.LRContminInitial; }
            set { _GenerateurEcs.LRContminInitial = value; }
        }

        [RentaRo_Property("Correction de performance en fonction de la charge à LRcontmin en mode chauffage", Min = "0", Max = "2", Unit = "-")]
        public double CCP_LRcontmin_Ecs
        {
            get { return (double)_GenerateurEcs.CcpLRContminInitial; }
            set { _GenerateurEcs.CcpLRContminInitial = value; }
        }

        [RentaRo_Property("Valeur pivot déclarée de la performance (COP) en mode ECS lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "-")]
        public double Val_Cop_Ecs
        {
            // COP for ECS and heating and EER for cooling all land in a property named
            // Val_EerOuCop, but each on its own sub-generator, so they never overwrite one
            // another.
            get { return _GenerateurEcs.Val_EerOuCop; }
            set { _GenerateurEcs.Val_EerOuCop = value; }
        }

        [RentaRo_Property("Valeur pivot déclarée de la puissance électrique absorbée en mode ECS lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "kW")]
        public double Val_Pabs_Ecs
        {
            get { return _GenerateurEcs.Val_Pabs; }
            set { _GenerateurEcs.Val_Pabs = value; }
        }

        [RentaRo_Property("Statut de la valeur pivot en mode ECS (0: Valeur par défaut, 1: Valeur déclarée)", Min = "0", Max = "1", Unit = "-")]
        public E_Valeur_Declaree_Defaut Statut_Val_Pivot_Ecs
        {
            get { return _GenerateurEcs.StatutValPivot; }
            set { _GenerateurEcs.StatutValPivot = value; }
        }

        //************ Chauffage

        [RentaRo_Property("Matrice des performances (COP) en mode chauffage", Min = "0", Max = "+infini", Unit = "-")]
        public string Performance_Ch
        {
            // Heating matrices, like the ECS ones, are forwarded as text to the heating
            // sub-generator only.
            get { return _GenerateurChauffage.MatriceTexteEntreePerformance; }
            set { _GenerateurChauffage.MatriceTexteEntreePerformance = value; }
        }

        [RentaRo_Property("Matrice des puissances électriques absorbées en mode chauffage", Min = "0", Max = "+infini", Unit = "kW")]
        public string Pabs_Ch
        {
            get { return _GenerateurChauffage.MatriceTexteEntreePabs; }
            set { _GenerateurChauffage.MatriceTexteEntreePabs = value; }
        }

        [RentaRo_Property("Matrice des indicateurs de certification (1) ou de justification (2) en mode chauffage", Min = "0", Max = "2", Unit = "-")]
        public string COR_Ch
        {
            get { return _GenerateurChauffage.MatriceTexteEntreeCor; }
            set { _GenerateurChauffage.MatriceTexteEntreeCor = value; }
        }

        [XmlIgnore]
        public int Theta_Aval_Ch
        {
            // Heating always reports choice index 5 for the downstream temperature, taken from
            // this constant rather than from the sub-generator. The private setter ignores the
            // assigned value and writes the same 5 into ChoixTempAval.
            get { return 5; }
            private set { _GenerateurChauffage.ChoixTempAval = 5; }
        }

        [XmlIgnore]
        public int Theta_Amont_Ch
        {
            // The upstream choice for heating is likewise fixed at 5, with the same pattern: a
            // constant getter and a private setter that ignores its value.
            get { return 5; }
            private set { _GenerateurChauffage.ChoixTempAmont = 5; }
        }

        [RentaRo_Property("Statut du Taux en mode chauffage", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Ch
        {
            // The getter reads only the heating copy. If other code changes Statut_Taux directly
            // on the ECS or cooling sub-generator, this property will not show it.
            get { return _GenerateurChauffage.Statut_Taux; }
            set 
            { 
                // Writing all three keeps one shared status across every function after each
                // assignment, including the one made during deserialization.
                _GenerateurChauffage.Statut_Taux = value;
                _GenerateurEcs.Statut_Taux = value;
                _GenerateurRefroidissement.Statut_Taux = value;
            }
        }

        [RentaRo_Property("Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Min = "0", Max = "+infini", Unit = "-")]
        public double Taux_Ch
        {
            // Same fan-out as Statut_Taux_Ch. One auxiliary-power share, for example 0.05, is
            // copied into TauxInitial of heating, ECS and cooling, and read back from heating.
            get { return _GenerateurChauffage.TauxInitial; }
            set 
            { 
                _GenerateurChauffage.TauxInitial = value;
                _GenerateurEcs.TauxInitial = value;
                _GenerateurRefroidissement.TauxInitial = value;
            }
        }

        [RentaRo_Property("Arrêt de la PAC dû aux limites des températures des sources en mode chauffage", Min = "0", Max = "2", Unit = "-")]
        public E_Lim_Theta Lim_Theta_Ch
        {
            get { return _GenerateurChauffage.LimTheta; }
            set { _GenerateurChauffage.LimTheta = value; }
        }

        [RentaRo_Property("Température maximale aval au delà de laquelle la PAC ne peut plus fonctionner en mode chauffage", Min = "0", Max = "+infini", Unit = "°C")]
        public double Theta_Max_Av_Ch
        {
            get { return _GenerateurChauffage.Theta_Max_Av; }
            set { _GenerateurChauffage.Theta_Max_Av = value; }
        }

        [RentaRo_Property("Température minimale amont en-dessous de laquelle la PAC ne peut plus fonctionner en mode chauffage", Min = "-infini", Max = "+infini", Unit = "°C")]
        public double Theta_Min_Am_Ch
        {
            get { return _GenerateurChauffage.Theta_Min_Am; }
            set { _GenerateurChauffage.Theta_Min_Am = value; }
        }

        [RentaRo_Property("Type de fonctionnement du compresseur en mode chauffage", Min = "1", Max = "2", Unit = "-")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Ch
        {
            get { return _GenerateurChauffage.Fonctionnement_Compresseur; }
            set { _GenerateurChauffage.Fonctionnement_Compresseur = value; }
        }

        [RentaRo_Property("Statut de la définition des performances à charge partielle", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Declaree_Defaut Statut_Fonct_Part_Ch
        {
            get { return _GenerateurChauffage.Statut_Fonct_Part; }
            set { _GenerateurChauffage.Statut_Fonct_Part = value; }
        }

        [RentaRo_Property("Statuts des valeurs utilisées pour paramétrer le fonctionnement continu", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Ch
        {
            get { return _GenerateurChauffage.Statut_Fonctionnement_Continu; }
            set { _GenerateurChauffage.Statut_Fonctionnement_Continu = value; }
        }

        [RentaRo_Property("Taux minimal de charge en fonctionnement continu en mode chauffage", Min = "0", Max = "1", Unit = "-")]
        public double LRcontmin_Ch
        {
            get { return (double) _GenerateurChauffage.LRContminInitial; }
            set { _GenerateurChauffage.LRContminInitial = value; }
        }

        [RentaRo_Property("Correction de performance en fonction de la charge à LRcontmin en mode chauffage", Min = "0", Max = "2", Unit = "-")]
        public double CCP_LRcontmin_Ch
        {
            get { return (double)_GenerateurChauffage.CcpLRContminInitial; }
            set { _GenerateurChauffage.CcpLRContminInitial = value; }
        }

        [XmlIgnore]
        public E_Emetteur Typo_Emetteur_Ch
        {
            get 
            { 
                // Reads the emitter type from the heating sub-generator, unlike Theta_Aval_Ch,
                // which returns a constant.
                return _GenerateurChauffage.Typo_Emetteur; 
            }
            private set 
            { 
                // Always writes Fonction_De_La_Température_Autre, ignoring the assigned value. The
                // setter is private and the property is XmlIgnore, so only code inside this class
                // can set it.
                _GenerateurChauffage.Typo_Emetteur = E_Emetteur.Fonction_De_La_Température_Autre;
            }
        }

        [RentaRo_Property("Statut des données concernant l'existence de valeurs de performance certifiées ou mesurées en mode chauffage", Min = "1", Max = "2", Unit = "-")]
        public E_Existe_Valeur_Certifiee_Mesuree Statut_Donnee_Ch
        {
            get { return _GenerateurChauffage.StatutDonnee; }
            set { _GenerateurChauffage.StatutDonnee = value; }
        }



        [RentaRo_Property("Valeur pivot déclarée de la performance (COP) en mode chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "-")]
        public double Val_Cop_Ch
        {
            get { return _GenerateurChauffage.Val_EerOuCop; }
            set { _GenerateurChauffage.Val_EerOuCop = value; }
        }

        [RentaRo_Property("Valeur pivot déclarée de la puissance électrique absorbée en mode chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "kW")]
        public double Val_Pabs_Ch
        {
            get { return _GenerateurChauffage.Val_Pabs; }
            set { _GenerateurChauffage.Val_Pabs = value; }
        }

        [RentaRo_Property("Statut de la valeur pivot en mode chauffage (0: Valeur par défaut, 1: Valeur déclarée)", Min = "0", Max = "1", Unit = "-")]
        public E_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch
        {
            get { return _GenerateurChauffage.StatutValPivot; }
            set { _GenerateurChauffage.StatutValPivot = value; }
        }

        //************ Refroidissement

        [RentaRo_Property("Matrice des performances (EER) en mode refroidissement", Min = "0", Max = "+infini", Unit = "-")]
        public string Performance_Fr
        {
            // EER and absorbed-power matrices are forwarded as text to the cooling sub-generator
            // only.
            get { return _GenerateurRefroidissement.MatriceTexteEntreePerformance; }
            set { _GenerateurRefroidissement.MatriceTexteEntreePerformance = value; }
        }

        [RentaRo_Property("Matrice des puissances absorbées à pleine charge en mode refroidissement", Min = "0", Max = "+infini", Unit = "kW")]
        public string Pabs_Fr
        {
            get { return _GenerateurRefroidissement.MatriceTexteEntreePabs; }
            set { _GenerateurRefroidissement.MatriceTexteEntreePabs = value; }
        }

        [RentaRo_Property("Matrice des indicateurs de certification (1) ou de justification (2) en mode refroidissement", Min = "0", Max = "2", Unit = "-")]
        public string COR_Fr
        {
            get { return _GenerateurRefroidissement.MatriceTexteEntreeCor; }
            set { _GenerateurRefroidissement.MatriceTexteEntreeCor = value; }
        }

        [XmlIgnore]
        public int Theta_Aval_Fr
        {
            // The cooling downstream choice is fixed at 5, with the same constant-getter pattern
            // as heating.
            get { return 5; }
            private set { _GenerateurRefroidissement.ChoixTempAval = 5; }
        }

        [XmlIgnore]
        public int Theta_Amont_Fr
        {
            // The cooling upstream choice is 4, not 5 as for heating. The getter and the private
            // setter both hardcode 4, so change them together.
            get { return 4; }
            private set { _GenerateurRefroidissement.ChoixTempAmont = 4; }
        }

        [RentaRo_Property("Arrêt de la PAC dû aux limites des températures des sources en mode refroidissement", Min = "0", Max = "2", Unit = "-")]
        public E_Lim_Theta Lim_Theta_Fr
        {
            get { return _GenerateurRefroidissement.LimTheta; }
            set { _GenerateurRefroidissement.LimTheta = value; }
        }

        [RentaRo_Property("Température minimale aval en dessous de laquelle la PAC ne peut plus fonctionner en mode refroidissement", Min = "-infini", Max = "+infini", Unit = "°C")]
        public double Theta_Min_Av_Fr
        {
            // Cooling limits are the mirror of heating: a minimum downstream and a maximum
            // upstream temperature, instead of a maximum downstream and a minimum upstream.
            get { return _GenerateurRefroidissement.Theta_Min_Av; }
            set { _GenerateurRefroidissement.Theta_Min_Av = value; }
        }


        [RentaRo_Property("Température maximale amont au dessus de laquelle la PAC ne peut plus fonctionner en mode refroidissement", Min = "-infini", Max = "+infini", Unit = "°C")]
        public double Theta_Max_Am_Fr
        {
            get { return _GenerateurRefroidissement.Theta_Max_Am; }
            set { _GenerateurRefroidissement.Theta_Max_Am = value; }
        }

        [RentaRo_Property("Type de fonctionnement du compresseur en mode refroidissement", Min = "1", Max = "2", Unit = "-")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Fr
        {
            get { return _GenerateurRefroidissement.Fonctionnement_Compresseur; }
            set { _GenerateurRefroidissement.Fonctionnement_Compresseur = value; }
        }


        [RentaRo_Property("Statut de la définition des performances à charge partielle en mode refroidissement", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Declaree_Defaut Statut_Fonct_Part_Fr
        {
            get { return _GenerateurRefroidissement.Statut_Fonct_Part; }
            set { _GenerateurRefroidissement.Statut_Fonct_Part = value; }
        }

        [RentaRo_Property("Statut des valeurs utilisées pour paramétrer le fonctionnement continu en mode refroidissement", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Fr
        {
            get { return _GenerateurRefroidissement.Statut_Fonctionnement_Continu; }
            set { _GenerateurRefroidissement.Statut_Fonctionnement_Continu = value; }
        }

        [RentaRo_Property("Taux minimal de charge en fonctionnement continu en mode refroidissement", Min = "0", Max = "1", Unit = "-")]
        public double LRcontmin_Fr
        {
            // Cooling's own continuous-run minimum, independent of the ECS and heating values.
            get { return (double)_GenerateurRefroidissement.LRContminInitial; }
            set { _GenerateurRefroidissement.LRContminInitial = value; }
        }

        [RentaRo_Property("Correction de performance en fonction de la charge à LRcontmin en mode refroidissement", Min = "0", Max = "2", Unit = "-")]
        public double CCP_LRcontmin_Fr
        {
            get { return (double)_GenerateurRefroidissement.CcpLRContminInitial; }
            set { _GenerateurRefroidissement.CcpLRContminInitial = value; }
        }

        [XmlIgnore]
        public E_Emetteur Typo_Emetteur_Fr
        {
            // Same emitter handling as heating. The getter reads the cooling sub-generator, and
            // the private setter ignores its value and writes Fonction_De_La_Température_Autre.
            get { return _GenerateurRefroidissement.Typo_Emetteur; }
            private set { _GenerateurRefroidissement.Typo_Emetteur = E_Emetteur.Fonction_De_La_Température_Autre; }
        }

        [RentaRo_Property("Statut des données concernant l'existence de valeurs de performance certifiées ou mesurées en mode refroidissement", Min = "1", Max = "2", Unit = "-")]
        public E_Existe_Valeur_Certifiee_Mesuree Statut_Donnee_Fr
        {
            get { return _GenerateurRefroidissement.StatutDonnee; }
            set { _GenerateurRefroidissement.StatutDonnee = value; }
        }

        [RentaRo_Property("Valeur pivot déclarée de la performance (EER) en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "-")]
        public double Val_Eer
        {
            // Cooling's EER goes into Val_EerOuCop of the cooling object, the same-named property
            // that holds COP on the other two sub-generators.
            get { return _GenerateurRefroidissement.Val_EerOuCop; }
            set { _GenerateurRefroidissement.Val_EerOuCop = value; }
        }

        [RentaRo_Property("Valeur pivot déclarée de la puissance électrique absorbée en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "kW")]
        public double Val_Pabs_Fr
        {
            get { return _GenerateurRefroidissement.Val_Pabs; }
            set { _GenerateurRefroidissement.Val_Pabs = value; }
        }

        [RentaRo_Property("Statut de la valeur pivot en refroidissement (0: Valeur par défaut, 1: Valeur déclarée)", Min = "0", Max = "1", Unit = "-")]
        public E_Valeur_Declaree_Defaut Statut_Val_Pivot_Fr
        {
            get { return _GenerateurRefroidissement.StatutValPivot; }
            set { _GenerateurRefroidissement.StatutValPivot = value; }
        }

        /// <summary>
        /// Plain serialized value kept on this object; no sub-generator receives it.
        /// </summary>
        public int Id_Parent_Production_Stockage { get; set; }


    }
}
