/*
 * Holds the input data of a heat pump that serves heating, cooling and hot water, and maps each
 * flat public property onto one of three internal generator objects, one per service. Each
 * forwarding getter reads one generator, while many setters write the same value into two or three
 * generators so the shared settings stay aligned. Where a heating setter also writes a hot-water
 * value that has its own property, whichever is assigned last wins. ListeGenerateurParFonction
 * reaches the same three objects by service. XmlSerializer goes through the public read/write
 * properties, so loading fills the generators through these setters and saving reads them back
 * through the getters.
 */
using System;
using RT2012.Extensions;
using System.ComponentModel.Composition;
using System.Xml.Serialization;

using T5_ALDENEX_PAC_NRP.interne.element;
using T5_ALDENEX_PAC_NRP.interne.elementbase;

namespace T5_ALDENEX_PAC_NRP
{
    /// <summary>
    /// MEF exports this class as an IData_Source_Ballon_Base_Extension, and XML serialization uses
    /// "T5_ALDENEX_PAC_NRP" as the root element name. Renaming either breaks discovery of the
    /// plug-in or the loading of saved files.
    /// </summary>
    [Export(typeof(IData_Source_Ballon_Base_Extension)), XmlRoot("T5_ALDENEX_PAC_NRP")]
    public class T5_ALDENEX_PAC_NRP_Data : Data_Object_Base, IData_Generateur_Thermodynamique, IRT_Data_Generateur, IData_Source_Ballon_Base_Extension, NORBEMEX_Data_Generateur, IData_Service_Chauffage, IData_Service_ECS, IData_Service_Refroidissement
    {
        // Générateur ECS
        private Gen_T5_ALDENEX_PAC_NRP_Ecs _GenerateurEcs = new Gen_T5_ALDENEX_PAC_NRP_Ecs();
        /// <summary>
        /// Gives read access to the hot-water generator. The shown code assigns the backing field
        /// only at its initializer, so the object is never null and is never replaced. Its settings
        /// reach XML only through the public forwarding properties below.
        /// </summary>
        [XmlIgnore]
        internal Gen_T5_ALDENEX_PAC_NRP_Ecs GenerateurEcs
        {
            get
            {
                return _GenerateurEcs;
            }
        }

        // Générateur Chauffage
        private Gen_T5_ALDENEX_PAC_NRP_Chauffage _GenerateurChauffage = new Gen_T5_ALDENEX_PAC_NRP_Chauffage();
        /// <summary>
        /// Heating generator accessor. Being internal, XmlSerializer does not write it; its values
        /// are persisted through the _Ch properties and the heating-side setters that fan out.
        /// </summary>
        internal Gen_T5_ALDENEX_PAC_NRP_Chauffage GenerateurChauffage
        {
            get
            {
                return _GenerateurChauffage;
            }
        }

        // Générateur Froid
        private Gen_T5_ALDENEX_PAC_NRP_Refroidissement _GenerateurRefroidissement = new Gen_T5_ALDENEX_PAC_NRP_Refroidissement();
        /// <summary>
        /// Cooling generator accessor. Like the others, its field is created inline and only read
        /// afterwards, so the dictionary entry and this property always point to the same object.
        /// </summary>
        internal Gen_T5_ALDENEX_PAC_NRP_Refroidissement GenerateurRefroidissement
        {
            get
            {
                return _GenerateurRefroidissement;
            }
        }

        // Liste de générateurs
        internal System.Collections.Generic.Dictionary<EnumIdFonction, GenPacBase> ListeGenerateurParFonction;

        /// <summary>
        /// XmlSerializer calls this parameterless constructor before it sets any property. Field
        /// initializers run before the body, so the three generators already exist when they are
        /// put into the dictionary.
        /// </summary>
        public T5_ALDENEX_PAC_NRP_Data()
        {
            // The values are the same instances held by the fields, not copies, so a change made
            // through a dictionary lookup is seen through the fields and the forwarding
            // properties. There is one entry per EnumIdFonction member.
            ListeGenerateurParFonction = new System.Collections.Generic.Dictionary<EnumIdFonction, GenPacBase>()
            {
                { EnumIdFonction.Chauffage, _GenerateurChauffage }
                ,{ EnumIdFonction.Refroidissement, _GenerateurRefroidissement }
                ,{ EnumIdFonction.Ecs, _GenerateurEcs }
            };
            // IdFonction is not serialized, so every new or reloaded instance starts in hot-water
            // mode until other code changes it. Without this line it would be 0, which matches no
            // named member of EnumIdFonction.
            IdFonction = EnumIdFonction.Ecs;
        }

        /// <summary>
        /// Selects a service; the class itself only sets it in the constructor, and it is excluded
        /// from XML.
        /// </summary>
        [XmlIgnore]
        internal EnumIdFonction IdFonction { get; set; }

        /// <summary>
        /// Read-only and taken from the hot-water generator's data, which this class never writes.
        /// Having no setter, XmlSerializer neither saves nor restores it.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Identificateur du fluide amont. Doit valoir Air(2)", Min = "2", Max = "2")]
        public RT_Id_Fl_Amont Id_Fl_Amont { get { return _GenerateurEcs.Donnees.Id_Fl_Amont; } }

        /// <summary>
        /// Stored on this object only and not passed to any generator.
        /// </summary>
        [RentaRo.RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont { get; set; }

        /// <summary>
        /// The getter reads the hot-water copy, which matches the other two as long as Rdim is only
        /// changed through this setter.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Nombre de générateurs identiques", Min = "1", Max = "+infini", Unit = "-")]
        public int Rdim
        {
            get { return _GenerateurEcs.Donnees.Rdim; }
            set
            {
                // All three generators receive the count, so each service is scaled by the same
                // number of identical units.
                _GenerateurEcs.Donnees.Rdim = value;
                _GenerateurChauffage.Donnees.Rdim = value;
                _GenerateurRefroidissement.Donnees.Rdim = value;
            }
        }

        /// <summary>
        /// Same fan-out pattern as Rdim: written to every generator, read back from the hot-water
        /// one.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Identificateur du fluide aval. Doit valoir Eau (1)", Min = "1", Max = "1", Unit = "-")]
        public E_Id_Fluide Id_Fl_Aval
        {
            get { return _GenerateurEcs.Donnees.Id_Fl_Aval; }
            set
            {
                _GenerateurEcs.Donnees.Id_Fl_Aval = value;
                _GenerateurChauffage.Donnees.Id_Fl_Aval = value;
                _GenerateurRefroidissement.Donnees.Id_Fl_Aval = value;
            }
        }

        /// <summary>
        /// Always returns the same combined heating, cooling and hot-water mode whatever the other
        /// settings are. Being read-only, it is not written to XML.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Fonction du générateur.", Min = "6", Max = "6", Unit = "-")]
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS; } }

        /// <summary>
        /// The three priority indices are plain auto-properties stored here and not forwarded to
        /// any generator.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Indice de priorité du générateur en ECS", Min = "1", Max = "+infini", Unit = "-")]
        public int Idpriorite_Ecs { get; set; }

        [RentaRo.RentaRo_Property(Title = "Indice de priorité en chauffage", Min = "1", Max = "+infini", Unit = "-")]
        public int Idpriorite_Ch { get; set; }

        /// <summary>
        /// Excluded from XML and not forwarded, so it is 0 after construction or reload until code
        /// sets it; the same holds for Theta_min_av_IGen.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Theta_max_av_IGen")]
        [XmlIgnore]
        public double Theta_max_av_IGen { get; set; }

        [RentaRo.RentaRo_Property(Title = "Indice de priorité en refroidissement", Min = "1", Max = "+infini", Unit = "-")]
        public int Idpriorite_Fr { get; set; }

        [RentaRo.RentaRo_Property(Title = "Theta_min_av_IGen")]
        [XmlIgnore]
        public double Theta_min_av_IGen { get; set; }

        /// <summary>
        /// The matrix is kept as text on the hot-water generator. This class neither parses nor
        /// checks it; the Min and Max in the attribute are metadata only.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Matrice des performances (COP) en mode ECS", Min = "0", Max = "+infini", Unit = "-")]
        public string Performance_Ecs { get { return _GenerateurEcs.MatriceTexteEntreePerformance; } set { _GenerateurEcs.MatriceTexteEntreePerformance = value; } }

        [RentaRo.RentaRo_Property(Title = "Matrice des puissances électriques absorbées en mode ECS", Min = "0", Max = "+infini", Unit = "kW")]
        public string Pabs_Ecs { get { return _GenerateurEcs.MatriceTexteEntreePabs; } set { _GenerateurEcs.MatriceTexteEntreePabs = value; } }

        [RentaRo.RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en mode ECS", Min = "0", Max = "2", Unit = "-")]
        public string COR_Ecs { get { return _GenerateurEcs.MatriceTexteEntreeCor; } set { _GenerateurEcs.MatriceTexteEntreeCor = value; } }

        /// <summary>
        /// Stores the enum's numeric value as an int on the generator and casts it back on read.
        /// Any integer passes through unchecked, so the enum member values must match what the
        /// generator expects.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Valeurs des températures aval pour en mode ECS", Min = "0", Max = "7", Unit = "-")]
        public E_Temperatures_Aval_Ecs Theta_Aval_Air_Eau_Ecs { get { return (E_Temperatures_Aval_Ecs)_GenerateurEcs.ChoixTempAval; } set { _GenerateurEcs.ChoixTempAval = (int)value; } }

        [RentaRo.RentaRo_Property(Title = "Valeurs des températures amont en mode ECS", Min = "0", Max = "5", Unit = "-")]
        public E_Temperatures_Amont_Ecs Theta_Amont_Air_Eau_Ecs { get { return (E_Temperatures_Amont_Ecs)_GenerateurEcs.ChoixTempAmont; } set { _GenerateurEcs.ChoixTempAmont = (int)value; } }

        /// <summary>
        /// Writes only the hot-water generator. Lim_Theta_Ch also writes this same field, so the
        /// value that remains depends on which property was assigned last.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Arrêt de la PAC dû aux limites des températures des sources en mode ECS", Min = "0", Max = "2", Unit = "-")]
        public E_Lim_Theta Lim_Theta_Ecs { get { return (E_Lim_Theta)_GenerateurEcs.LimTheta; } set { _GenerateurEcs.LimTheta = (GenPac_AirExtEauEcs.EnumLimTheta)value; } }

        /// <summary>
        /// Shares its target with Theta_Max_Av_Ch, which also writes the hot-water generator; the
        /// later assignment of the two prevails.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Température maximale aval au delà de laquelle la PAC ne peut plus fonctionner en mode ECS", Min = "0", Max = "+infini", Unit = "°C")]
        public double Theta_Max_Av_Ecs { get { return _GenerateurEcs.Theta_Max_Av; } set { _GenerateurEcs.Theta_Max_Av = value; } }

        /// <summary>
        /// Same overlap as the previous property, here with Theta_Min_Am_Ch.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la PAC ne peut plus fonctionner en mode ECS", Min = "-infini", Max = "+infini", Unit = "°C")]
        public double Theta_Min_Am_Ecs { get { return _GenerateurEcs.Theta_Min_Am; } set { _GenerateurEcs.Theta_Min_Am = value; } }

        /// <summary>
        /// Casts between two enum types by numeric value. Reordering or renumbering either enum
        /// silently changes the meaning of stored data.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Statut des données concernant l'existence de valeurs de performances certifiées ou mesurées en mode ECS", Min = "1", Max = "2", Unit = "-")]
        public E_Existe_Valeur_Certifiee_Mesuree Statut_Donnee_Ecs { get { return (E_Existe_Valeur_Certifiee_Mesuree)_GenerateurEcs.StatutDonnee; } set { _GenerateurEcs.StatutDonnee = (GenPacBase.EnumStatutDonnee)value; } }

        /// <summary>
        /// Pivot values are written to the hot-water generator only; heating and cooling keep their
        /// own Val_ properties.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP) en mode ECS lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "-")]
        public double Val_Cop_Ecs { get { return _GenerateurEcs.Val_EerOuCop; } set { _GenerateurEcs.Val_EerOuCop = value; } }

        [RentaRo.RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique absorbée en mode ECS lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "kW")]
        public double Val_Pabs_Ecs { get { return _GenerateurEcs.Val_Pabs; } set { _GenerateurEcs.Val_Pabs = value; } }

        [RentaRo.RentaRo_Property(Title = "Statut de la valeur pivot en mode ECS (1: Valeur déclarée, 2: Valeur par défaut)", Min = "0", Max = "1", Unit = "-")]
        public E_Valeur_Declaree_Defaut Statut_Val_Pivot_Ecs { get { return (E_Valeur_Declaree_Defaut)_GenerateurEcs.StatutValPivot; } set { _GenerateurEcs.StatutValPivot = (GenPacBase.EnumStatutValPivot)value; } }

        [RentaRo.RentaRo_Property(Title = "Matrice des performances (COP) en mode chauffage", Min = "0", Max = "+infini", Unit = "-")]
        public string Performance_Ch { get { return _GenerateurChauffage.MatriceTexteEntreePerformance; } set { _GenerateurChauffage.MatriceTexteEntreePerformance = value; } }

        [RentaRo.RentaRo_Property(Title = "Matrice des puissances électriques absorbées en mode chauffage", Min = "0", Max = "+infini", Unit = "kW")]
        public string Pabs_Ch { get { return _GenerateurChauffage.MatriceTexteEntreePabs; } set { _GenerateurChauffage.MatriceTexteEntreePabs = value; } }

        [RentaRo.RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2) en mode chauffage", Min = "0", Max = "2", Unit = "-")]
        public string COR_Ch { get { return _GenerateurChauffage.MatriceTexteEntreeCor; } set { _GenerateurChauffage.MatriceTexteEntreeCor = value; } }

        [RentaRo.RentaRo_Property(Title = "Valeurs des températures aval en mode chauffage", Min = "0", Max = "5", Unit = "-")]
        public E_Temperatures_Aval_Ch Theta_Aval_Air_Eau_Ch { get { return (E_Temperatures_Aval_Ch)_GenerateurChauffage.ChoixTempAval; } set { _GenerateurChauffage.ChoixTempAval = (int)value; } }

        [RentaRo.RentaRo_Property(Title = "Valeurs des températures amont en mode chauffage", Min = "0", Max = "5", Unit = "-")]
        public E_Temperatures_Amont_Ch Theta_Amont_Air_Eau_Ch { get { return (E_Temperatures_Amont_Ch)_GenerateurChauffage.ChoixTempAmont; } set { _GenerateurChauffage.ChoixTempAmont = (int)value; } }

        /// <summary>
        /// Although named for heating, this status drives all three generators; there is no
        /// separate hot-water or cooling equivalent.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Statut du Taux en mode chauffage", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Ch
        {
            get { return (E_Valeur_Certifie_Justifiee_Defaut)_GenerateurChauffage.Statut_Taux; }
            set
            {
                // The setter writes heating, hot water and cooling, in that order. The getter
                // reads heating, so all three agree only while this setter is the sole writer.
                _GenerateurChauffage.Statut_Taux = (GenPacBase.EnumStatutTaux)value;
                _GenerateurEcs.Statut_Taux = (GenPacBase.EnumStatutTaux)value;
                _GenerateurRefroidissement.Statut_Taux = (GenPacBase.EnumStatutTaux)value;
            }
        }

        /// <summary>
        /// The auxiliary-power share is common to the three services. The getter returns the
        /// heating copy.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale", Min = "0", Max = "+infini", Unit = "-")]
        public double Taux_Ch
        {
            get { return _GenerateurChauffage.TauxInitial; }
            set
            {
                _GenerateurChauffage.TauxInitial = value;
                _GenerateurEcs.TauxInitial = value;
                _GenerateurRefroidissement.TauxInitial = value;
            }
        }

        /// <summary>
        /// Writes heating and hot water but not cooling, which has its own Lim_Theta_Fr.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Arrêt de la PAC dû aux limites des températures des sources en mode chauffage", Min = "0", Max = "2", Unit = "-")]
        public E_Lim_Theta Lim_Theta_Ch
        {
            get { return (E_Lim_Theta)_GenerateurChauffage.LimTheta; }
            set
            {
                // The same integer value is cast into two distinct generator enum types, so both
                // must number their members alike.
                _GenerateurChauffage.LimTheta = (GenPacBaseChFr.EnumLimTheta)value;
                _GenerateurEcs.LimTheta = (GenPac_AirExtEauEcs.EnumLimTheta)value;
            }
        }

        /// <summary>
        /// Also overwrites the hot-water limit, so assigning this after Theta_Max_Av_Ecs replaces
        /// the hot-water value. The next property behaves the same for the minimum upstream
        /// temperature.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Température maximale aval au delà de laquelle la PAC ne peut plus fonctionner en mode chauffage", Min = "0", Max = "+infini", Unit = "°C")]
        public double Theta_Max_Av_Ch { get { return _GenerateurChauffage.Theta_Max_Av; } set { _GenerateurChauffage.Theta_Max_Av = value; _GenerateurEcs.Theta_Max_Av = value; } }

        [RentaRo.RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la PAC ne peut plus fonctionner en mode chauffage", Min = "-infini", Max = "+infini", Unit = "°C")]
        public double Theta_Min_Am_Ch { get { return _GenerateurChauffage.Theta_Min_Am; } set { _GenerateurChauffage.Theta_Min_Am = value; _GenerateurEcs.Theta_Min_Am = value; } }

        /// <summary>
        /// Hot water has no property of its own for compressor mode, so it always follows the
        /// heating setting.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Type de fonctionnement du compresseur en mode chauffage", Min = "1", Max = "2", Unit = "-")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Ch
        {
            get { return (E_Fonctionnement_Compresseur)_GenerateurChauffage.Fonctionnement_Compresseur; }
            set
            {
                _GenerateurChauffage.Fonctionnement_Compresseur = (GenPacBaseChFr.EnumFoncCompr)value;
                _GenerateurEcs.Fonctionnement_Compresseur = (GenPac_AirExtEauEcs.EnumFoncCompr)value;
            }
        }

        /// <summary>
        /// As with compressor mode, the hot-water generator takes the part-load status from
        /// heating.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Min = "0", Max = "1", Unit = "-")]
        public E_Valeur_Declaree_Defaut Statut_Fonct_Part_Ch
        {
            get { return (E_Valeur_Declaree_Defaut)_GenerateurChauffage.Statut_Fonct_Part; }
            set
            {
                _GenerateurChauffage.Statut_Fonct_Part = (GenPacBaseChFr.EnumStatutFonctPart)value;
                _GenerateurEcs.Statut_Fonct_Part = (GenPac_AirExtEauEcs.EnumStatutFonctPart)value;
            }
        }

        /// <summary>
        /// Written to heating and hot water. Cooling uses Statut_Fonctionnement_Continu_Fr.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Statuts des valeurs utilisées pour paramétrer le fonctionnement continu", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Ch
        {
            get { return (E_Valeur_Certifie_Justifiee_Defaut)_GenerateurChauffage.Statut_Fonctionnement_Continu; }
            set { _GenerateurChauffage.Statut_Fonctionnement_Continu = (GenPacBaseChFr.EnumStatutFonctContinu)value;
                _GenerateurEcs.Statut_Fonctionnement_Continu = (GenPac_AirExtEauEcs.EnumStatutFonctContinu)value;
            }
        }

        /// <summary>
        /// Both heating and hot water receive the minimum continuous load ratio; the getter reads
        /// heating.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en mode chauffage", Min = "0", Max = "1", Unit = "-")]
        public double LRContmin_Ch
        {
            get { return (double)_GenerateurChauffage.LRContminInitial; }
            set
            {
                _GenerateurChauffage.LRContminInitial = value; _GenerateurEcs.LRContminInitial = value;
            }
        }

        /// <summary>
        /// Same pairing as LRContmin_Ch: heating and hot water share one value.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Correction de performance en fonction de la charge à LRcontmin en mode chauffage", Min = "0", Max = "2", Unit = "-")]
        public double CCP_LRcontmin_Ch { get { return (double)_GenerateurChauffage.CcpLRContminInitial; }
            set {
                _GenerateurChauffage.CcpLRContminInitial = value; _GenerateurEcs.CcpLRContminInitial = value;
            }
        }

        /// <summary>
        /// Emitter type is set per service: this writes heating only, and cooling has
        /// Typo_Emetteur_Fr.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Typologie du système d'émission de chauffage", Min = "1", Max = "4", Unit = "-")]
        public E_Type_Emetteur Typo_Emetteur_Ch { get { return (E_Type_Emetteur)_GenerateurChauffage.Typo_Emetteur; } set { _GenerateurChauffage.Typo_Emetteur = (GenPacBaseChFr.EnumTypoEmetteur)value; } }

        [RentaRo.RentaRo_Property(Title = "Statut des données concernant l'existence de valeurs de performance certifiées ou mesurées en mode chauffage", Min = "1", Max = "2", Unit = "-")]
        public E_Existe_Valeur_Certifiee_Mesuree Statut_Donnee_Ch { get { return (E_Existe_Valeur_Certifiee_Mesuree)_GenerateurChauffage.StatutDonnee; } set { _GenerateurChauffage.StatutDonnee = (GenPacBase.EnumStatutDonnee)value; } }

        [RentaRo.RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP) en mode chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "-")]
        public double Val_Cop_Ch { get { return _GenerateurChauffage.Val_EerOuCop; } set { _GenerateurChauffage.Val_EerOuCop = value; } }

        [RentaRo.RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique absorbée en mode chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "kW")]
        public double Val_Pabs_Ch { get { return _GenerateurChauffage.Val_Pabs; } set { _GenerateurChauffage.Val_Pabs = value; } }

        [RentaRo.RentaRo_Property(Title = "Statut de la valeur pivot en mode chauffage (1: Valeur déclarée, 2: Valeur par défaut)", Min = "1", Max = "2", Unit = "-")]
        public E_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch { get { return (E_Valeur_Declaree_Defaut)_GenerateurChauffage.StatutValPivot; } set { _GenerateurChauffage.StatutValPivot = (GenPacBase.EnumStatutValPivot)value; } }

        /// <summary>
        /// Cooling matrices are kept as text on the cooling generator, separate from the heating
        /// and hot-water ones.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Matrice des performances (EER) en mode refroidissement", Min = "0", Max = "+infini", Unit = "-")]
        public string Performance_Fr { get { return _GenerateurRefroidissement.MatriceTexteEntreePerformance; } set { _GenerateurRefroidissement.MatriceTexteEntreePerformance = value; } }

        [RentaRo.RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en mode refroidissement", Min = "0", Max = "+infini", Unit = "kW")]
        public string Pabs_Fr { get { return _GenerateurRefroidissement.MatriceTexteEntreePabs; } set { _GenerateurRefroidissement.MatriceTexteEntreePabs = value; } }

        [RentaRo.RentaRo_Property(Title = "Matrice des indicateurs de certification (1) ou de justification (2) en mode refroidissement", Min = "0", Max = "2", Unit = "-")]
        public string COR_Fr { get { return _GenerateurRefroidissement.MatriceTexteEntreeCor; } set { _GenerateurRefroidissement.MatriceTexteEntreeCor = value; } }

        [RentaRo.RentaRo_Property(Title = "Valeurs des températures aval pour la PAC en mode refroidissement", Min = "0", Max = "5", Unit = "-")]
        public E_Temperatures_Aval_Fr Theta_Aval_Air_Eau_Fr { get { return (E_Temperatures_Aval_Fr)_GenerateurRefroidissement.ChoixTempAval; } set { _GenerateurRefroidissement.ChoixTempAval = (int)value; } }

        [RentaRo.RentaRo_Property(Title = "Valeurs des températures amont pour la PAC en mode refroidissement", Min = "0", Max = "5", Unit = "-")]
        public E_Temperatures_Amont_Fr Theta_Amont_Air_Eau_Fr { get { return (E_Temperatures_Amont_Fr)_GenerateurRefroidissement.ChoixTempAmont; } set { _GenerateurRefroidissement.ChoixTempAmont = (int)value; } }

        /// <summary>
        /// Writes only the cooling generator, so heating settings never overwrite it.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Arrêt de la PAC dû aux limites des températures des sources en mode refroidissement", Min = "0", Max = "5", Unit = "-")]
        public E_Lim_Theta Lim_Theta_Fr { get { return (E_Lim_Theta)_GenerateurRefroidissement.LimTheta; } set { _GenerateurRefroidissement.LimTheta = (GenPacBaseChFr.EnumLimTheta)value; } }

        /// <summary>
        /// For cooling the limits are reversed compared with heating: a minimum downstream and a
        /// maximum upstream temperature.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Température minimale aval en dessous de laquelle la PAC ne peut plus fonctionner en mode refroidissement", Min = "-infini", Max = "+infini", Unit = "°C")]
        public double Theta_Min_Av_Fr { get { return _GenerateurRefroidissement.Theta_Min_Av; } set { _GenerateurRefroidissement.Theta_Min_Av = value; } }

        [RentaRo.RentaRo_Property(Title = "Température maximale amont au dessus de laquelle la PAC ne peut plus fonctionner en mode refroidissement", Min = "-infini", Max = "+infini", Unit = "°C")]
        public double Theta_Max_Am_Fr { get { return _GenerateurRefroidissement.Theta_Max_Am; } set { _GenerateurRefroidissement.Theta_Max_Am = value; } }

        /// <summary>
        /// The cooling compressor mode, part-load and continuous-operation statuses are independent
        /// of the heating ones.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Type de fonctionnement du compresseur en mode refroidissement", Min = "1", Max = "2", Unit = "-")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Fr { get { return (E_Fonctionnement_Compresseur)_GenerateurRefroidissement.Fonctionnement_Compresseur; } set { _GenerateurRefroidissement.Fonctionnement_Compresseur = (GenPacBaseChFr.EnumFoncCompr)value; } }

        [RentaRo.RentaRo_Property(Title = "Statut de la définition des performances à charge partielle en mode refroidissement", Min = "0", Max = "1", Unit = "-")]
        public E_Valeur_Declaree_Defaut Statut_Fonct_Part_Fr { get { return (E_Valeur_Declaree_Defaut)_GenerateurRefroidissement.Statut_Fonct_Part; } set { _GenerateurRefroidissement.Statut_Fonct_Part = (GenPacBaseChFr.EnumStatutFonctPart)value; } }

        [RentaRo.RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu en mode refroidissement", Min = "0", Max = "2", Unit = "-")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Fr { get { return (E_Valeur_Certifie_Justifiee_Defaut)_GenerateurRefroidissement.Statut_Fonctionnement_Continu; } set { _GenerateurRefroidissement.Statut_Fonctionnement_Continu = (GenPacBaseChFr.EnumStatutFonctContinu)value; } }

        [RentaRo.RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en mode refroidissement", Min = "0", Max = "1", Unit = "-")]
        public double LRContmin_Fr { get { return (double)_GenerateurRefroidissement.LRContminInitial; } set { _GenerateurRefroidissement.LRContminInitial = value; } }

        [RentaRo.RentaRo_Property(Title = "Correction de performance en fonction de la charge à LRcontmin en mode refroidissement", Min = "0", Max = "2", Unit = "-")]
        public double CCP_LRcontmin_Fr { get { return (double)_GenerateurRefroidissement.CcpLRContminInitial; } set { _GenerateurRefroidissement.CcpLRContminInitial = value; } }

        [RentaRo.RentaRo_Property(Title = "Typologie du système d'émission de froid", Min = "1", Max = "4", Unit = "-")]
        public E_Type_Emetteur Typo_Emetteur_Fr { get { return (E_Type_Emetteur)_GenerateurRefroidissement.Typo_Emetteur; } set { _GenerateurRefroidissement.Typo_Emetteur = (GenPacBaseChFr.EnumTypoEmetteur)value; } }

        [RentaRo.RentaRo_Property(Title = "Statut des données concernant l'existence de valeurs de performance certifiées ou mesurées en mode refroidissement", Min = "1", Max = "2", Unit = "-")]
        public E_Existe_Valeur_Certifiee_Mesuree Statut_Donnee_Fr { get { return (E_Existe_Valeur_Certifiee_Mesuree)_GenerateurRefroidissement.StatutDonnee; } set { _GenerateurRefroidissement.StatutDonnee = (GenPacBase.EnumStatutDonnee)value; } }

        /// <summary>
        /// Stored in the same generator field that holds the COP for the other services; here it
        /// carries the cooling EER.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Valeur pivot déclarée de la performance (EER) en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "-")]
        public double Val_Eer { get { return _GenerateurRefroidissement.Val_EerOuCop; } set { _GenerateurRefroidissement.Val_EerOuCop = value; } }

        [RentaRo.RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique absorbée en refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Max = "+infini", Unit = "kW")]
        public double Val_Pabs_Fr { get { return _GenerateurRefroidissement.Val_Pabs; } set { _GenerateurRefroidissement.Val_Pabs = value; } }

        [RentaRo.RentaRo_Property(Title = "Statut de la valeur pivot en refroidissement (1: Valeur déclarée, 2: Valeur par défaut)", Min = "1", Max = "2", Unit = "-")]
        public E_Valeur_Declaree_Defaut Statut_Val_Pivot_Fr { get { return (E_Valeur_Declaree_Defaut)_GenerateurRefroidissement.StatutValPivot; } set { _GenerateurRefroidissement.StatutValPivot = (GenPacBase.EnumStatutValPivot)value; } }

        /// <summary>
        /// Stored on the heating generator only, through a numeric cast from this class's nested
        /// enum to the generator's own type.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Type de distribution hydraulique : 2 tubes ou 4 tubes", Min = "0", Max = "1", Unit = "-")]
        public E_Type_installation Type_installation { get { return (E_Type_installation)_GenerateurChauffage.Type_installation; } set { _GenerateurChauffage.Type_installation = (GenPac_AirExtEauCh.E_Type_installation)value; } }

        /// <summary>
        /// XmlEnumAttribute stores the members as "0" and "1", so renaming them leaves saved files
        /// readable while changing the strings does not.
        /// </summary>
        public enum E_Type_installation
        {
            [XmlEnumAttribute("0"), RentaRo.RentaRo_Enum("Distribution hydraulique 2 tubes")]
            Deux_Tubes = 0,

            [XmlEnumAttribute("1"), RentaRo.RentaRo_Enum("Distribution hydraulique 4 tubes")]
            Quatre_Tubes = 1
        }

        /// <summary>
        /// GenPacBase is a type here, so this value is static and shared by every instance. Setting
        /// it on one data object changes what all the others return.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Statut des données en mode récupération", Min = "0", Max = "2", Unit = "-")]
        public E_Statut_Donnee_Recup Statut_Donnee_Recup { get { return (E_Statut_Donnee_Recup)GenPacBase.Statut_Donnee_Recup; } set { GenPacBase.Statut_Donnee_Recup = (GenPacBase.E_Statut_Donnee_Recup)value; } }

        /// <summary>
        /// Serialized as the digit strings "0" to "2". The numeric values carry across the cast to
        /// GenPacBase.E_Statut_Donnee_Recup.
        /// </summary>
        public enum E_Statut_Donnee_Recup
        {
            [XmlEnumAttribute("0"), RentaRo.RentaRo_Enum("Certifié")]
            Certifie = 0,

            [XmlEnumAttribute("1"), RentaRo.RentaRo_Enum("Justifié")]
            Justifie = 1,

            [XmlEnumAttribute("2"), RentaRo.RentaRo_Enum("Par défaut")]
            Par_defaut = 2
        }

        /// <summary>
        /// Recovery power is written to heating and cooling, not hot water. The getter reads
        /// heating. Pabs_recup follows the same pattern.
        /// </summary>
        [RentaRo.RentaRo_Property(Title = "Puissance thermique fournie en mode récupération aux régimes d'eau +40/45°C côté chaud et +12/7°C côté froid", Min = "0", Max = "+infini", Unit = "kW")]
        public double Pth_recup { get { return _GenerateurChauffage.Donnees.Pth_recup; } set { _GenerateurChauffage.Donnees.Pth_recup = value; _GenerateurRefroidissement.Donnees.Pth_recup = value; } }

        [RentaRo.RentaRo_Property(Title = "Puissance électrique absorbée en mode récupération aux régimes d'eau +40/45°C côté chaud et +12/7°C côté froid", Min = "0", Max = "+infini", Unit = "kW")]
        public double Pabs_recup { get { return _GenerateurChauffage.Donnees.Pabs_recup; } set { _GenerateurChauffage.Donnees.Pabs_recup = value; _GenerateurRefroidissement.Donnees.Pabs_recup = value; } }
        /// <summary>
        /// The explicit interface members forward to the Index and Name inherited from the base
        /// class. The IRT view is read-only, while the NORBEMEX view can also set both.
        /// </summary>
        int IRT_Data_Generateur.Index { get { return Index; } }
        string IRT_Data_Generateur.Name { get { return Name; } }
        /// <summary>
        /// The setters write the inherited members, so a change made through this interface is also
        /// seen through the IRT view and the base class.
        /// </summary>
        int NORBEMEX_Data_Generateur.Index { get { return Index; } set { Index = value; } }
        string NORBEMEX_Data_Generateur.Name { get { return Name; } set { Name = value; } }

        /// <summary>
        /// Numbered 1 to 3; since no member is 0, default(EnumIdFonction) matches no named member.
        /// </summary>
        internal enum EnumIdFonction
        {
            Chauffage = 1,
            Refroidissement,
            Ecs
        }
    }
}
