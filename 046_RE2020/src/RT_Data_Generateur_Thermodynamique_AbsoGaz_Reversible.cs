using System;

using System.Runtime.Serialization;
using System.Xml.Serialization;

using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// Modélisation des données d'entrée d'une machine thermodynamique réversible à absorption gaz
    /// </summary>
    [DataContract]
    [KnownType(typeof(RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible))]
    [XmlRoot("Generateur_Thermodynamique_Gaz_Reversible")]
    public class RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible : RT_Data_Generateur, IRT_Data_Generateur_Instantane
    {
        #region Champs privés

        /// <summary>
        /// Nombre de générateurs identiques
        /// </summary>
        protected int m_Rdim;

        /// <summary>
        /// Indice de priorité en chauffage
        /// </summary>
        private int m_Idpriorite_Ch;

        /// <summary>
        /// Indice de priorité en refroidissement
        /// </summary>
        private int m_Idpriorite_Fr;

        /// <summary>
        /// Id du groupe de la boucle hydraulique (s'il y en a une) auquel est rattachée la machine
        /// </summary>
        private int m_Id_Groupe = 0;

        /// <summary>
        /// Type de combustible gaz
        /// </summary>
        private E_Combustible_Gaz m_Combustible_Gaz;

        /// <summary>
        /// Paramètres de la données thermodynamiques en chauffage
        /// </summary>
        private RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible m_Generateur_Thermo_Chauffage;

        /// <summary>
        /// Paramètres de la données thermodynamiques en refroidissement
        /// </summary>
        private RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible m_Generateur_Thermo_Refroidissement;

        /// <summary>
        /// Système thermodynamique absorption réversible
        /// </summary>
        private E_Systeme_Thermodynamique_Gaz_Reversible m_Sys_Thermo;
        #endregion

        #region Propriétés et constructeur

        #region Propriétés héritées

        #region Données
        /// <summary>
        /// Nombre de générateurs identiques
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            // Rdim, the two priority indices, Id_Groupe and the gas type live on this object only.
            // None of their setters passes anything to the sub-generators. No setter in this class
            // checks the Min or Max declared in its attribute; those bounds exist only as
            // metadata.
            get { return m_Rdim; }
            set { m_Rdim = value; }
        }
        #endregion
        #region Données calculées
        /// <summary>
        /// Statut des informations sur le mode de fonctionnement de la machine
        /// </summary>
        internal E_Id_FouGen_Mode8 Id_FouGen_Mod => E_Id_FouGen_Mode8.Chauffage_et_Refroidissement;
        #endregion
        #endregion

        /// <summary>
        /// Indice de priorité en chauffage
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            // Heating and cooling have separate priority indices. Both declare a default of 1 and
            // a minimum of 1.
            get { return m_Idpriorite_Ch; }
            set { m_Idpriorite_Ch = value; }
        }

        /// <summary>
        /// Indice de priorité en refroidissement
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1")]
        public int Idpriorite_Fr
        {
            get { return m_Idpriorite_Fr; }
            set { m_Idpriorite_Fr = value; }
        }

        /// <summary>
        /// Systeme thermodynamique  absorption associé
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de machine", Value = "1")]
        public E_Systeme_Thermodynamique_Gaz_Reversible Sys_Thermo
        {
            get { return m_Sys_Thermo; }
            set
            {
                // The value is stored before it is checked, so when the setter throws, this field
                // already holds the rejected machine type. The two sub-generator types keep
                // whatever they held before.
                m_Sys_Thermo = value;
                // Setting the machine type always rewrites both sub-generator types as a pair.
                // Air/water gives the classic air/water GAHP in heating and the air/water chiller
                // in cooling. Water/water gives the water/water GAHP and the water/water chiller.
                // Reassigning the same value rewrites both again.
                if (value == E_Systeme_Thermodynamique_Gaz_Reversible.Machine_air_eau)
                {
                    m_Generateur_Thermo_Chauffage.Sys_Thermo_Abso_Ch = E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_classique;
                    m_Generateur_Thermo_Refroidissement.Sys_Thermo_Abso_Fr = E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_air_eau;
                }
                else if (value == E_Systeme_Thermodynamique_Gaz_Reversible.Machine_eau_eau)
                {
                    m_Generateur_Thermo_Chauffage.Sys_Thermo_Abso_Ch = E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_eau;
                    m_Generateur_Thermo_Refroidissement.Sys_Thermo_Abso_Fr = E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_eau_eau;
                }
                else
                {
                    // Every value other than the two above ends here. A new reversible machine
                    // type needs its own branch that sets both the heating and the cooling type,
                    // or it is rejected.
                    throw new InputDataException("Le type de machine thermodynamique reversible" + value.ToString() + "n'est pas reconnu", this, nameof(Sys_Thermo));
                }
            }
        }

        /// <summary>
        /// Id du groupe de la boucle hydraulique (s'il y en a une) auquel est rattachée la machine
        /// </summary>
        [RentaRo_Link(Title = "Groupe où est localisée la machine thermodynamique sur boucle d'eau", Link = "projet/batiment/zone/groupe")]
        [DataMember]
        [RentaRo_Property(Value = "0", Min = "0")]
        public int Id_Groupe
        {
            // Starts at 0 both from the field initialiser and from the declared default, and 0 is
            // the declared minimum. The other plain fields keep their type defaults until they are
            // set.
            get { return m_Id_Groupe; }
            set { m_Id_Groupe = value; }
        }

        /// <summary>
        /// Type de gaz utilisé pour la combustion
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Type de combustible gaz", Value = "0")]
        public E_Combustible_Gaz Combustible_Gaz
        {
            // The gas type is kept here; nothing in this class copies it into either
            // sub-generator.
            get { return m_Combustible_Gaz; }
            set { m_Combustible_Gaz = value; }
        }

        #region Données en chauffage

        /// <summary>
        /// Identifiant de la source amont en chauffage
        /// </summary>

        [RentaRo_Group("Chauffage")]
        [RentaRo_Link(Title = "Identifiant de la source amont en chauffage", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont_Ch
        {
            // This property has neither DataMember nor XmlIgnore. XmlSerializer therefore writes
            // it as a public read/write property, but the data-contract serializer leaves it out.
            get { return m_Generateur_Thermo_Chauffage.Id_Source_Amont; }
            set { m_Generateur_Thermo_Chauffage.Id_Source_Amont = value; }
        }

        /// <summary>
        /// Caractéristique des performances de la machine déclarée par le fabricant de la machine ou une valeur par défaut conforme à la réglementation dans les conditions suivantes:
        /// =1 (valeur déclarée): l’attestation CERTIFELEC Pompe à chaleur ou l'attestation CERTIFELEC module actif Absorption gaz ou une déclaration d’un fabricant peuvent être produites et les performances déclarées correspondent: aux performances en hors-boucle en chauffage si ce système ne s’installe qu’en hors-boucle 
        /// ; aux performances en génération seule en chauffage si ce système ne s’installe qu’en boucle ; aux performances en génération seule en chauffage si ce système peut être installé sur boucle 
        /// , ces performances doivent alors être déterminées sur la base du protocole de mesure (comme par exemple la norme NF EN 16147) en l'absence d'attestation CERTIFELEC 
        /// et d'attestation CERTIFELEC
        /// =2 (valeur par défaut): (s’il y a installation sur boucle) les attestions CERTIFELEC sont absentes ou les performances fabricant sont très éloignées des protocoles de mesures officiels
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en chauffage", Value = "0")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Statut_Donnee; }
            set { m_Generateur_Thermo_Chauffage.Statut_Donnee = value; }
        }

        /// <summary>
        /// Valeurs des températures aval des machines
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air / eau classique en chauffage", Value = "1")]
        public E_Temperatures_Aval_Air_Eau_classique Theta_Aval_Air_Eau_classique
        {
            get { return m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Eau_classique; }
            set { m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Eau_classique = value; }
        }

        /// <summary>
        /// Valeurs des températures amont des  machines 
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air / eau", Value = "1")]
        public E_Temperatures_Amont_Air_Exterieur Theta_Amont_Air_Eau
        {
            get { return m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Eau; }
            set { m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Eau = value; }
        }
        /// <summary>
        /// Valeurs des datas des temperatures amont eau/eau
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau / eau en chauffage", Value = "1")]
        public E_Temperatures_Amont_Eau_Eau Theta_Amont_Eau_Eau
        {
            get { return m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_Eau; }
            set { m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_Eau = value; }
        }

        /// <summary>
        /// Downstream temperature set for the water/water machine in heating, stored in the heating
        /// sub-generator.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau / eau en chauffage", Value = "1")]
        public E_Temperatures_Aval_Eau_Eau Theta_Aval_Eau_Eau
        {
            get { return m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_Eau; }
            set { m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_Eau = value; }
        }

        /// <summary>
        /// Tableau du rendement global utile COPch en Ficha.GenTh
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des performances en chauffage", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] GUE_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.GUE; }
            set { m_Generateur_Thermo_Chauffage.GUE = value; }
        }

        /// <summary>
        /// Abstraction du tableau du rendement global utile
        /// </summary>
        [XmlElement("GUE_Ch")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public String GUE_Ch_DTO
        {
            // XmlSerializer cannot write a double[,], so GUE_Ch is marked XmlIgnore and goes
            // through this string under the element name "GUE_Ch". The string is rebuilt from the
            // current matrix on every read. A new Outils_Data is created for each conversion.
            get { return (new Outils_Data()).ConvertDouble2DArrayToString(this.GUE_Ch); }
            // Reading XML replaces the whole heating GUE matrix of the sub-generator with the
            // parsed one. This property has no DataMember, so the data-contract path carries the
            // double[,] directly and only XML goes through the string.
            set { this.GUE_Ch = ((new Outils_Data()).ConvertStringToDouble2DArray(value)); }
        }

        /// <summary>
        /// Tableau des puissances absorbées à pleine charge en chauffage en Ficha.GenTh
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en chauffage", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Pabs; }
            set { m_Generateur_Thermo_Chauffage.Pabs = value; }
        }

        /// <summary>
        /// Abstraction du tableau des puissances absorbées à pleine charge
        /// </summary>
        [XmlElement("Pabs_Ch")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public String Pabs_Ch_DTO
        {
            // Same string surrogate as GUE_Ch_DTO, here for the heating full-load absorbed power
            // matrix under the element "Pabs_Ch".
            get { return (new Outils_Data()).ConvertDouble2DArrayToString(this.Pabs_Ch); }
            set { this.Pabs_Ch = ((new Outils_Data()).ConvertStringToDouble2DArray(value)); }
        }

        /// <summary>
        /// Tableau des indicateurs de certification ou de justification des tableaux en Ficha.GenTh
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Ch
        {
            // Holds indicators even though the type is double. Per the title, 1 means certified
            // and 2 means justified, and the declared range is 0 to 2.
            get { return m_Generateur_Thermo_Chauffage.COR; }
            set { m_Generateur_Thermo_Chauffage.COR = value; }
        }

        /// <summary>
        /// Abstraction du tableau des indicateurs de certification ou de justification des tableaux
        /// </summary>
        [XmlElement("COR_Ch")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public String COR_Ch_DTO
        {
            // Same string surrogate, for the heating certification/justification indicator matrix
            // under "COR_Ch".
            get { return (new Outils_Data()).ConvertDouble2DArrayToString(this.COR_Ch); }
            set { this.COR_Ch = ((new Outils_Data()).ConvertStringToDouble2DArray(value)); }
        }

        /// <summary>
        /// Tableau des puissances d’auxiliaires à pleine charge en chauffage en Ficha.GenTh
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des puissances d’auxiliaires à pleine charge en chauffage", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Paux_pc_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Paux_pc; }
            set { m_Generateur_Thermo_Chauffage.Paux_pc = value; }
        }

        /// <summary>
        /// Abstraction du tableau des puissances d’auxiliaires à pleine charge
        /// </summary>
        [XmlElement("Paux_pc_Ch")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public String Paux_pc_Ch_DTO
        {
            // Same string surrogate, for the heating full-load auxiliary power matrix under
            // "Paux_pc_Ch".
            get { return (new Outils_Data()).ConvertDouble2DArrayToString(this.Paux_pc_Ch); }
            set { this.Paux_pc_Ch = ((new Outils_Data()).ConvertStringToDouble2DArray(value)); }
        }
        /// <summary>
        /// Statut de la valeur pivot
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_GUE_Pivot_Ch
        {
            // Per the title, 1 means a declared value and 2 means a default value. The same coding
            // applies to the other pivot statuses below.
            get { return m_Generateur_Thermo_Chauffage.Statut_GUE_Pivot; }
            set { m_Generateur_Thermo_Chauffage.Statut_GUE_Pivot = value; }
        }

        /// <summary>
        /// Valeur pivot des performances déclarée pour COPboucle à pleine charge par le Fabricant ou par défaut en l’absence d’information
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_GUE_Ch
        {
            // Pivot performance used when no certified or justified performance exists, according
            // to the title. It is stored in the heating sub-generator.
            get { return m_Generateur_Thermo_Chauffage.Val_GUE; }
            set { m_Generateur_Thermo_Chauffage.Val_GUE = value; }
        }

        /// <summary>
        /// Statut de la valeur pivot
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Paux_Pivot_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Statut_Paux_Pivot; }
            set { m_Generateur_Thermo_Chauffage.Statut_Paux_Pivot = value; }
        }

        /// <summary>
        /// Valeur pivot des puissances d'auxiliaire déclarée à pleine charge par le Fabricant ou par défaut en l’absence d’information
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Paux_pc_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Val_Paux_pc; }
            set { m_Generateur_Thermo_Chauffage.Val_Paux_pc = value; }
        }

        /// <summary>
        /// Valeurs des puissances pivot absorbées à pleine charge en chauffage
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Val_Pabs; }
            set { m_Generateur_Thermo_Chauffage.Val_Pabs = value; }
        }
        #region Données de limites de fonctionnement en chauffage
        /// <summary>
        /// Type de limitation de température
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [DataMember]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en chauffage", Value = "0")]
        public E_Lim_T Lim_Theta_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Lim_Theta; }
            set { m_Generateur_Thermo_Chauffage.Lim_Theta = value; }
        }

        /// <summary>
        /// Température maximale aval
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en chauffage", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Av
        {
            // The name has no suffix, but it writes the heating sub-generator's maximum downstream
            // temperature. It is in °C, with a declared minimum of 0.
            get { return m_Generateur_Thermo_Chauffage.Theta_Max_Av; }
            set { m_Generateur_Thermo_Chauffage.Theta_Max_Av = value; }
        }

        /// <summary>
        /// Température minimale amont
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en chauffage", Unit = "°C", Value = "0")]
        public double Theta_Min_Am
        {
            // The name has no suffix, but it belongs to the heating sub-generator. No minimum is
            // declared, so negative temperatures are allowed.
            get { return m_Generateur_Thermo_Chauffage.Theta_Min_Am; }
            set { m_Generateur_Thermo_Chauffage.Theta_Min_Am = value; }
        }
        #endregion

        #region Données de fonctionnement à charge partielle en chauffage
        /// <summary>
        /// Statut du brûleur (valeur déclarée ou valeur par défaut) en Ficha.GenTh
        /// </summary>

        [RentaRo_Group("Fonctionnement à charge réelle")]
        [DataMember]
        [RentaRo_Property(Title = "Valeurs déclarées et par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Bruleur_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Statut_Bruleur; }
            set { m_Generateur_Thermo_Chauffage.Statut_Bruleur = value; }
        }
        /// <summary>
        /// Mode de fonctionnement du brûleur en Ficha.GenTh en chauffage
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Le mode de fonctionnement du brûleur en chauffage", Value = "1")]
        public E_Fonctionnement_Bruleur Fonctionnement_Bruleur_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Fonctionnement_Bruleur; }
            set { m_Generateur_Thermo_Chauffage.Fonctionnement_Bruleur = value; }
        }

        /// <summary>
        /// Taux de charge minimal à puissance absorbée constante
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en chauffage", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Ch
        {
            // A fraction of full load between 0 and 1, not a percentage. For example, 0.3 means
            // continuous operation down to 30 % load.
            get { return m_Generateur_Thermo_Chauffage.LRcontmin; }
            set { m_Generateur_Thermo_Chauffage.LRcontmin = value; }
        }

        /// <summary>
        /// Valeur de la correction à appliquer à la valeur de GUE en pleine charge lorsque la machine fonctionne à LRcontmin
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin en chauffage", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Ch
        {
            // The correction applies to full-load GUE when the machine runs at LRcontmin_Ch. The
            // declared range is 0 to 2.
            get { return m_Generateur_Thermo_Chauffage.CCP_LRcontmin; }
            set { m_Generateur_Thermo_Chauffage.CCP_LRcontmin = value; }
        }

        /// <summary>
        /// Statut autres paramètres
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut autres données", Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Autres_Donnees_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Statut_Autres_Donnees; }
            set { m_Generateur_Thermo_Chauffage.Statut_Autres_Donnees = value; }
        }

        /// <summary>
        /// Puissances d’auxiliaires à charge nulle en chauffage.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle en chauffage", Unit = "W", Value = "0", Min = "0")]
        public double Paux0_Ch
        {
            // This value is in W, while the full-load auxiliary matrix Paux_pc_Ch is in kW. For
            // example, 150 here matches 0.15 in that matrix.
            get { return m_Generateur_Thermo_Chauffage.Paux0; }
            set { m_Generateur_Thermo_Chauffage.Paux0 = value; }
        }
        /// <summary>
        /// Typologies du système d'émission
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Typologies du système d'émission en chauffage", Value = "0")]
        public E_Emetteur Typo_Emetteur_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Typo_Emetteur; }
            set { m_Generateur_Thermo_Chauffage.Typo_Emetteur = value; }
        }

        #endregion

        #region Données de performances de combustion en chauffage
        /// <summary>
        /// Statut de l'échangeur (valeur déclarée ou valeur par défaut) en Ficha.GenTh
        /// </summary>
        [RentaRo_Group("Performance de combustion en chaud")]
        [DataMember]
        [RentaRo_Property(Title = "Valeurs déclarées et par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Echangeur_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Statut_Echangeur; }
            set { m_Generateur_Thermo_Chauffage.Statut_Echangeur = value; }
        }


        /// <summary>
        /// Echangeur eau chauffage (si machine by-pass) ou fumées
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Echangeur eau chauffage ou fumeés", Value = "0")]
        public RT_Oui_Non Echangeur_Eau_Ch_Fumee
        {
            get { return m_Generateur_Thermo_Chauffage.Echangeur_Eau_Ch_Fumee; }
            set { m_Generateur_Thermo_Chauffage.Echangeur_Eau_Ch_Fumee = value; }
        }

        /// <summary>
        /// Rendement sur PCI de combustion du gaz en chauffage
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Rendement sur PCI de combustion du gaz en chauffage (en %)", Value = "0", Min = "0", Max = "150")]
        public double Rdt_Comp_Ch
        {
            // A percentage, not a fraction: 92 stands for 92 %. The declared maximum is 150.
            get { return m_Generateur_Thermo_Chauffage.Rdt_Comp; }
            set { m_Generateur_Thermo_Chauffage.Rdt_Comp = value; }
        }
        #endregion

        #region Données pertes arrêt en chauffage
        /// <summary>
        /// Pertes de la chaudière durant les phases arrêt en chauffage
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Pertes_40deg de la machine durant les phases arrêt en chauffage", Unit = "W", Value = "0", Min = "0")]
        public double Pertes_40deg_Ch
        {
            // Standby losses in W for a 40 °C difference, stored in the heating sub-generator's
            // Pertes_40deg.
            get { return m_Generateur_Thermo_Chauffage.Pertes_40deg; }
            set { m_Generateur_Thermo_Chauffage.Pertes_40deg = value; }
        }
        #endregion

        #endregion

        #region Données en refroidissement

        /// <summary>
        /// Identifiant de la source refroidie
        /// </summary>
        [RentaRo_Group("Refroidissement")]
        [RentaRo_Link(Title = "Identifiant de la source amont en refroidissement", Link = "projet/generation/source_amont")]
        public int Id_Source_Amont_Fr
        {
            // Like Id_Source_Amont_Ch, this value goes into XML but not into the data-contract
            // output, because it has no DataMember. It is stored in the cooling sub-generator.
            get { return m_Generateur_Thermo_Refroidissement.Id_Source_Amont; }
            set { m_Generateur_Thermo_Refroidissement.Id_Source_Amont = value; }
        }

        /// <summary>
        /// Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées
        /// =1 (valeurs): une justification: performances certifiées ou mesurées selon les normes officielles, existe
        /// =2 (défaut): pas de justification de performances certifiées ou mesurées
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]
        [DataMember]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en refrodissement", Value = "1")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Fr
        {
            // Declares a default of 1, whereas the heating status Statut_Donnee_Ch declares 0.
            get { return m_Generateur_Thermo_Refroidissement.Statut_Donnee; }
            set { m_Generateur_Thermo_Refroidissement.Statut_Donnee = value; }
        }

        /// <summary>
        /// Type de cycle de la machine
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Types de cycle de machine en refroidissement", Value = "1")]
        public E_Cycle_Fr Cycle_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Cycle_Fr; }
            set { m_Generateur_Thermo_Refroidissement.Cycle_Fr = value; }
        }

        /// <summary>
        /// Temperatures amont machine air/eau en mode froid
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air /eau en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Amont_Air_Eau Theta_Amont_Air_Eau_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Eau_Fr; }
            set { m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Eau_Fr = value; }
        }
        /// <summary>
        /// Temperatures aval machine air/eau en mode froid
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air / eau en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Aval_Refroidisseur_Eau_Eau Theta_Aval_Air_Eau_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Eau_Fr; }
            set { m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Eau_Fr = value; }
        }

        /// <summary>
        /// Valeurs des températures amont pour la machine air extrait /air recyclé
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait /air recyclé  en fonctionnement refroidissement", Value = "1")]
        public E_Temperatures_Amont_Eau_Tour Theta_Amont_Eau_Tour_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_Tour; }
            set { m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_Tour = value; }
        }

        /// <summary>
        /// Tableau du rendement global utile EERcorig en Ficha.GenTh
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des performances en refroidissement", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] GUE_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.GUE; }
            set { m_Generateur_Thermo_Refroidissement.GUE = value; }
        }

        /// <summary>
        /// Abstraction du tableau du rendement global utile
        /// </summary>
        [XmlElement("GUE_Fr")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public String GUE_Fr_DTO
        {
            // Same string surrogate as on the heating side, writing the cooling GUE matrix under
            // "GUE_Fr". The XML element names must stay in step with the property names that
            // XmlElement maps them to.
            get { return (new Outils_Data()).ConvertDouble2DArrayToString(this.GUE_Fr); }
            set { this.GUE_Fr = ((new Outils_Data()).ConvertStringToDouble2DArray(value)); }
        }
        /// <summary>
        /// Tableau des puissances absorbées à pleine charge en refroidissement en Ficha.GenTh
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en refroidissement", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Pabs_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Pabs; }
            set { m_Generateur_Thermo_Refroidissement.Pabs = value; }
        }

        /// <summary>
        /// Abstraction du tableau des puissances absorbées à pleine charge
        /// </summary>
        [XmlElement("Pabs_Fr")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public String Pabs_Fr_DTO
        {
            // Same string surrogate, for the cooling full-load absorbed power matrix under
            // "Pabs_Fr".
            get { return (new Outils_Data()).ConvertDouble2DArrayToString(this.Pabs_Fr); }
            set { this.Pabs_Fr = ((new Outils_Data()).ConvertStringToDouble2DArray(value)); }
        }

        /// <summary>
        /// Tableau des indicateurs de certification ou de justification des tableaux en Ficha.GenTh
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en refroidissement", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] COR_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.COR; }
            set { m_Generateur_Thermo_Refroidissement.COR = value; }
        }

        /// <summary>
        /// Abstraction du tableau des indicateurs de certification ou de justification des tableaux
        /// </summary>
        [XmlElement("COR_Fr")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public String COR_Fr_DTO
        {
            // Same string surrogate, for the cooling certification/justification indicator matrix
            // under "COR_Fr".
            get { return (new Outils_Data()).ConvertDouble2DArrayToString(this.COR_Fr); }
            set { this.COR_Fr = ((new Outils_Data()).ConvertStringToDouble2DArray(value)); }
        }
        /// <summary>
        /// Tableau des puissances d’auxiliaires à pleine charge en refroidissement en Ficha.GenTh
        /// </summary>
        [XmlIgnore]
        [DataMember]
        [RentaRo_Property(Title = "Matrice des puissances d’auxiliaires à pleine charge en refroidissement", Unit = "kW", Value = "0", Min = "0")]
        [RentaRo_Matrix(IsColored = true)]
        public double[,] Paux_pc_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Paux_pc; }
            set { m_Generateur_Thermo_Refroidissement.Paux_pc = value; }
        }

        /// <summary>
        /// Abstraction du tableau des puissances d’auxiliaires à pleine charge
        /// </summary>
        [XmlElement("Paux_pc_Fr")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public String Paux_pc_Fr_DTO
        {
            // Same string surrogate, for the cooling full-load auxiliary power matrix under
            // "Paux_pc_Fr".
            get { return (new Outils_Data()).ConvertDouble2DArrayToString(this.Paux_pc_Fr); }
            set { this.Paux_pc_Fr = ((new Outils_Data()).ConvertStringToDouble2DArray(value)); }
        }
        /// <summary>
        /// Statut de la valeur pivot
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_GUE_Pivot_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Statut_GUE_Pivot; }
            set { m_Generateur_Thermo_Refroidissement.Statut_GUE_Pivot = value; }
        }

        /// <summary>
        /// Valeur pivot des performances déclarée à pleine charge par le Fabricant ou par défaut en l’absence d’information pour les machines d'un système
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_GUE_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Val_GUE; }
            set { m_Generateur_Thermo_Refroidissement.Val_GUE = value; }
        }

        /// <summary>
        /// Statut de la valeur pivot
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Paux_Pivot_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Statut_Paux_Pivot; }
            set { m_Generateur_Thermo_Refroidissement.Statut_Paux_Pivot = value; }
        }

        /// <summary>
        /// Valeur pivot des puissances d'auxiliaire déclarée à pleine charge par le Fabricant ou par défaut en l’absence d’information pour les machines d'un système
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance d'auxiliaire des machines lorsqu’il n’y a pas de performance certifiée ou justifiée.", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Paux_pc_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Val_Paux_pc; }
            set { m_Generateur_Thermo_Refroidissement.Val_Paux_pc = value; }
        }

        /// <summary>
        /// Valeurs des puissances absorbées pivot à pleine charge
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Value = "0", Min = "0")]
        public double Val_Pabs_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Val_Pabs; }
            set { m_Generateur_Thermo_Refroidissement.Val_Pabs = value; }
        }

        #region Données de limites de fonctionnement

        /// <summary>
        /// Type de limitation de température
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [DataMember]
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en refroidissement", Value = "0")]
        public E_Lim_T Lim_Theta_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Lim_Theta; }
            set { m_Generateur_Thermo_Refroidissement.Lim_Theta = value; }
        }

        /// <summary>
        /// Température maximale amont
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner en refroidissement", Unit = "°C", Value = "0", Min = "0")]
        public double Theta_Max_Am
        {
            // The name has no suffix, but it writes the cooling sub-generator's maximum upstream
            // temperature, in °C.
            get { return m_Generateur_Thermo_Refroidissement.Theta_Max_Am; }
            set { m_Generateur_Thermo_Refroidissement.Theta_Max_Am = value; }
        }

        /// <summary>
        /// Température minimale aval
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner refroidissement", Unit = "°C", Value = "0")]
        public double Theta_Min_Av
        {
            // The name has no suffix, but it belongs to the cooling sub-generator. No minimum is
            // declared for it.
            get { return m_Generateur_Thermo_Refroidissement.Theta_Min_Av; }
            set { m_Generateur_Thermo_Refroidissement.Theta_Min_Av = value; }
        }
        #endregion

        /// <summary>
        /// Fluide amont en Ficha.GenTh
        /// </summary>
        [XmlIgnore]
        public RT_Id_Fl_Amont Id_Fl_Amont_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Id_Fl_Amont; }
        }

        #region Données de fonctionnement à charge partielle

        /// <summary>
        /// Statut du brûleur (valeur déclarée ou valeur par défaut) en Ficha.GenTh
        /// </summary>
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [DataMember]
        [RentaRo_Property(Title = "Valeurs déclarées et par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Bruleur_Fr
        {
            // From here on, the part-load settings write only to the cooling sub-generator.
            // Heating holds its own copies under the _Ch names.
            get { return m_Generateur_Thermo_Refroidissement.Statut_Bruleur; }
            set { m_Generateur_Thermo_Refroidissement.Statut_Bruleur = value; }
        }

        /// <summary>
        /// Mode de fonctionnement du brûleur
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Le mode de fonctionnement du brûleur en refroidissement", Value = "1")]
        public E_Fonctionnement_Bruleur Fonctionnement_Bruleur_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Fonctionnement_Bruleur; }
            set { m_Generateur_Thermo_Refroidissement.Fonctionnement_Bruleur = value; }
        }

        /// <summary>
        /// Statut autres paramètres
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Statut autres données", Value = "0")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Autres_Donnees_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Statut_Autres_Donnees; }
            set { m_Generateur_Thermo_Refroidissement.Statut_Autres_Donnees = value; }
        }

        /// <summary>
        /// Taux de charge minimal à puissance absorbée constante
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu en refroidissement", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Fr
        {
            // A fraction between 0 and 1, as on the heating side, stored in the cooling
            // sub-generator.
            get { return m_Generateur_Thermo_Refroidissement.LRcontmin; }
            set { m_Generateur_Thermo_Refroidissement.LRcontmin = value; }
        }

        /// <summary>
        /// Valeur de la correction à appliquer à la valeur de GUE en pleine charge lorsque la machine fonctionne à LRcontmin
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin en refroidissement", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.CCP_LRcontmin; }
            set { m_Generateur_Thermo_Refroidissement.CCP_LRcontmin = value; }
        }

        /// <summary>
        /// Puissances d’auxiliaires à charge nulle en refroidissement.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle en refroidissement", Value = "0", Min = "0")]
        public double Paux0_Fr
        {
            // Unlike the heating counterpart, this attribute declares no unit. The value is stored
            // in the cooling sub-generator's Paux0.
            get { return m_Generateur_Thermo_Refroidissement.Paux0; }
            set { m_Generateur_Thermo_Refroidissement.Paux0 = value; }
        }

        /// <summary>
        /// Typologies du système d'émission
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Typologies du système d'émission en refroidissement", Value = "1")]
        public E_Emetteur Typo_Emetteur_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Typo_Emetteur; }
            set { m_Generateur_Thermo_Refroidissement.Typo_Emetteur = value; }
        }

        #endregion

        #region Données de performances de combustion en refroidissement
        /// <summary>
        /// Rendement sur PCI de combustion du gaz en refroidissement
        /// </summary>
        [RentaRo_Group("Performance de combustion en froid")]
        [DataMember]
        [RentaRo_Property(Title = "Rendement sur PCI de combustion du gaz en refroidissement (en %)", Value = "0", Min = "0", Max = "150")]
        public double Rdt_Comp_Fr
        {
            // A percentage with a declared maximum of 150, as for Rdt_Comp_Ch, stored in the
            // cooling sub-generator.
            get { return m_Generateur_Thermo_Refroidissement.Rdt_Comp; }
            set { m_Generateur_Thermo_Refroidissement.Rdt_Comp = value; }
        }
        #endregion

        #region Données pertes arrêt en refroidissement
        /// <summary>
        /// Pertes de la chaudière durant les phases arrêt
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Pertes de la machine durant les phases arrêt en refroidissement pour 40°C d'écart", Unit = "W", Value = "0", Min = "0")]
        public double Pertes_Fr
        {
            // Exposed as Pertes_Fr but stored in the cooling sub-generator's Pertes_40deg. That is
            // the same field name Pertes_40deg_Ch uses on the heating side. The attribute gives W
            // for a 40 °C difference.
            get { return m_Generateur_Thermo_Refroidissement.Pertes_40deg; }
            set { m_Generateur_Thermo_Refroidissement.Pertes_40deg = value; }
        }
        #endregion
        #endregion

        /// <summary>
        /// Référence à la donnée thermodynamique en chauffage
        /// </summary>
        [XmlIgnore]
        internal RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible Generateur_Thermo_Chauffage
        {
            get
            {
                // Returns the live sub-object itself. Changes made through it are seen by the
                // forwarding properties of this class, and the reverse is also true.
                return m_Generateur_Thermo_Chauffage;
            }
        }

        /// <summary>
        /// Référence à la donnée thermodynamique en refroidissement
        /// </summary>
        [XmlIgnore]
        internal RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible Generateur_Thermo_Refroidissement
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement;
            }
        }

        /// <summary>
        /// Résultat des calculs du point pivot des données pour la machine en chauffage
        /// </summary>
        [XmlIgnore]
        public PointPivot PositionValeurPivotCh => m_Generateur_Thermo_Chauffage.PositionValeurPivot;
        /// <summary>
        /// Résultat des calculs du point pivot des données pour la machine en refroidissement
        /// </summary>
        [XmlIgnore]
        public PointPivot PositionValeurPivotFr => m_Generateur_Thermo_Refroidissement.PositionValeurPivot;

        #region Constructeur

        /// <summary>
        /// Constructeur
        /// </summary>
        public RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible()
            : base()
        {
            // Both sub-generators are created here, or before data-contract deserialization, which
            // skips constructors, and are never replaced afterwards. Every forwarding property
            // below therefore needs one of these to have run first. XmlSerializer
            // calls this public parameterless constructor before it sets any property. Sys_Thermo
            // is not assigned here, so the absorption types of both sub-generators keep their own
            // defaults until Sys_Thermo is set.
            Creer_Sous_Generateurs();
        }
        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Generateur_Thermodynamique_AbsoGaz_Reversible()
        {
            m_Generateur_Thermo_Chauffage = null;
            m_Generateur_Thermo_Refroidissement = null;
        }

        /// <summary>
        /// Initialisation des sous-générateurs avant la désérialisation par contrat de données
        /// </summary>
        [OnDeserializing]
        private void InitialiserAvantDeserialisation(StreamingContext context)
        {
            Creer_Sous_Generateurs();
        }

        private void Creer_Sous_Generateurs()
        {
            m_Generateur_Thermo_Chauffage = new RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible();
            // Each sub-generator carries one single mode, heating or cooling. This object reports
            // the combined mode through Id_FouGen_Mod instead, and that value is fixed.
            m_Generateur_Thermo_Chauffage.Id_FouGen_Mod = E_Id_FouGen_Mode7.Chauffage;
            m_Generateur_Thermo_Refroidissement = new RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible();
            m_Generateur_Thermo_Refroidissement.Id_FouGen_Mod = E_Id_FouGen_Mode7.Refroidissement;
        }
        #endregion

        #endregion
    }
}
