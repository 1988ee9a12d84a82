using System;

namespace RE2020
{
    /// <summary>
    /// Definition du générateur thermodynamique double service IXBETEC
    /// </summary>
    [System.Xml.Serialization.XmlRoot("T5_Ixbetec_PAC_AirExtrait_Eau")]
    [System.Runtime.Serialization.DataContract]
    [System.Runtime.Serialization.KnownType(typeof(RT_Data_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec))]
    public class RT_Data_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec : RT_Data_Generateur_Thermodynamique
    {
        #region membres prives

        /// <summary>
        /// PAC qui est la partie chauffage
        /// </summary>
        private RT_Data_Generateur_Thermodynamique_Elec_NonReversible m_generateur_thermodynamique_electrique_chauffage;

        /// <summary>
        /// PAC qui est la partie ecs
        /// </summary>
        private RT_Data_Generateur_Thermodynamique_Elec_NonReversible m_generateur_thermodynamique_electrique_ecs;

        /// <summary>
        /// Système thermodynamique électrique double service SDBC
        /// </summary>
        private E_Systeme_Thermodynamique_Electrique_DoubleService m_Sys_Thermo;

        #endregion

        #region Accesseurs prives

        /// <summary>
        /// propriete retournant la PAC qi est la partie chauffage
        /// </summary>
        internal RT_Data_Generateur_Thermodynamique_Elec_NonReversible Generateur_Thermodynamique_Electrique_Chauffage
        {
            // The halves are reachable internally, and changes made on them directly skip the
            // mirroring done by this class's setters.
            get { return m_generateur_thermodynamique_electrique_chauffage; }
        }

        /// <summary>
        /// propriete retournant la PAC qi est la partie ecs
        /// </summary>
        internal RT_Data_Generateur_Thermodynamique_Elec_NonReversible Generateur_Thermodynamique_Electrique_Ecs
        {
            get { return m_generateur_thermodynamique_electrique_ecs; }
        }

        #endregion

        #region Accesseurs
        /// <summary>
        /// méthode retournant l'index en accèdant à la partie chauffage
        /// </summary>
        public override int Index
        {
            // Shared values are written to both halves but read back only from the heating half.
            // They stay equal only while they are changed through this class and not directly on a
            // half.
            get { return Generateur_Thermodynamique_Electrique_Chauffage.Index; }
            set
            {
                // Both halves get the same index. The ECS copy is never read back by this class.
                Generateur_Thermodynamique_Electrique_Chauffage.Index = value;
                Generateur_Thermodynamique_Electrique_Ecs.Index = value;
            }
        }

        /// <summary>
        /// méthode retournant le name en accèdant à la partie chauffage
        /// </summary>

        [GARTARADecoration.RentaRo_Property(Title = "Nom de l'objet")]
        public override string Name
        {
            get { return Generateur_Thermodynamique_Electrique_Chauffage.Name; }
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.Name = value;
                Generateur_Thermodynamique_Electrique_Ecs.Name = value;
            }
        }

        /// <summary>
        /// nombre de générateurs en cascades (question: 10908)
        /// </summary>
        [System.Runtime.Serialization.DataMember]
        [GARTARADecoration.RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
        public override int Rdim
        {
            // The cascade count is kept identical in both halves. Min = 1 is only declared in the
            // attribute, and this setter makes no check.
            get { return Generateur_Thermodynamique_Electrique_Chauffage.Rdim; }
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.Rdim = value;
                Generateur_Thermodynamique_Electrique_Ecs.Rdim = value;
            }
        }

        /// <summary>
        /// type de système thermodynamique
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Liste des systèmes thermodynamiques en fonctionnement double service", Min = "0")]
        public E_Systeme_Thermodynamique_Electrique_DoubleService Sys_Thermo_ds
        {
            // Until the setter has run, this returns the default value of the enum, and the halves
            // keep whatever system type they had.
            get { return m_Sys_Thermo; }
            set
            {
                // The value is stored first. Any value other than the two recognised variants then
                // raises InputDataException naming this property.
                m_Sys_Thermo = value;

                // Both double-service variants map to the same single-service type on each half.
                // Switching between them changes nothing in the halves, only the value returned by
                // this getter.
                if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_DoubleService.Pac_air_extrait_eau == true)
                {
                    Generateur_Thermodynamique_Electrique_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Pac_air_extrait_eau;
                    Generateur_Thermodynamique_Electrique_Ecs.Sys_Thermo_Ecs = E_Systeme_Thermodynamique_Ecs.Pac_air_extrait_eau;
                }
                else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_DoubleService.Pac_ixbetec_air_extrait_air_exterieur_eau == true)
                {
                    Generateur_Thermodynamique_Electrique_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.Pac_air_extrait_eau;
                    Generateur_Thermodynamique_Electrique_Ecs.Sys_Thermo_Ecs = E_Systeme_Thermodynamique_Ecs.Pac_air_extrait_eau;
                }
                else
                    throw new InputDataException("Le type de pompe à chaleur double service ixbetec " + m_Sys_Thermo.ToString() + " n'est pas reconnu", this, "Sys_Thermo_ds");
            }
        }

        /// <summary>
        /// Provenance du fluide amont en vue de la determination de la régulation.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore()]
        public override RT_Id_Fl_Amont Id_Fl_Amont
        {
            // Always Air, whichever variant is chosen. There is no setter, and XmlIgnore keeps it
            // out of the XML.
            get { return RT_Id_Fl_Amont.Air; }
        }

        /// <summary>
        /// indice de priorité à DESTOCKER, en chauffage
        /// </summary>
        [System.Runtime.Serialization.DataMember]
        [GARTARADecoration.RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1")]
        public int Idpriorite_Ch
        {
            // The heating priority lives only in the heating half. The ECS half keeps its own
            // value.
            get { return Generateur_Thermodynamique_Electrique_Chauffage.Idpriorite_Ch; }
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.Idpriorite_Ch = value;
            }
        }

        /// <summary>
        /// indice de priorité à DESTOCKER, en ecs
        /// </summary>
        [System.Runtime.Serialization.DataMember]
        [GARTARADecoration.RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
        public int Idpriorite_Ecs
        {
            // The ECS priority lives only in the ECS half, mirroring Idpriorite_Ch.
            get { return Generateur_Thermodynamique_Electrique_Ecs.Idpriorite_Ecs; }
            set
            {
                Generateur_Thermodynamique_Electrique_Ecs.Idpriorite_Ecs = value;
            }
        }

        /// <summary>
        /// Indice de la source amont
        /// </summary>
        [System.Runtime.Serialization.DataMember]
        [GARTARADecoration.RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public override int Id_Source_Amont
        {
            // The upstream source index is kept identical in both halves, since both draw from the
            // same source.
            get { return Generateur_Thermodynamique_Electrique_Chauffage.Id_Source_Amont; }
            set
            {
                Generateur_Thermodynamique_Electrique_Chauffage.Id_Source_Amont = value;
                Generateur_Thermodynamique_Electrique_Ecs.Id_Source_Amont = value;
            }
        }

        #region Partie chauffage

        #region Performances pleine charge
        /// <summary>
        /// Statut de la donnée concernant les valeur certifiées ou mesurées en chauffage
        /// </summary>
        [GARTARADecoration.RentaRo_Group("Performances à pleine charge")]
        [GARTARADecoration.RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Chauffage", Value = "1", Min = "0", Max = "2")]
        public new E_Existe_Valeur_Certifiee Statut_Donnee_Ch
        {
            // Declared with new, so code holding this object as RT_Data_Generateur_Thermodynamique
            // reaches the inherited member, not the heating half. The same applies to every
            // property here marked new.
            get { return Generateur_Thermodynamique_Electrique_Chauffage.Statut_Donnee; }
            set { Generateur_Thermodynamique_Electrique_Chauffage.Statut_Donnee = value; }
        }

        /// <summary>
        /// Indiquer les valeurs des températures amont pour la machine air extrait / eau en fonctionnement chauffage
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait / eau en fonctionnement chauffage", Value = "1", Min = "0")]
        public new E_Temperatures_Amont_Air_Extrait_Eau_Ch Theta_Amont_Air_Extrait_Eau_Ch
        {
            // Both temperature sets, one per machine variant, are stored whatever Sys_Thermo_ds
            // holds. This class does not choose between them.
            get { return Generateur_Thermodynamique_Electrique_Chauffage.Theta_Amont_Air_Extrait_Eau_Ch; }
            set { Generateur_Thermodynamique_Electrique_Chauffage.Theta_Amont_Air_Extrait_Eau_Ch = value; }
        }

        /// <summary>
        /// Indiquer les valeurs des températures aval 
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Valeurs des températures aval", Value = "1", Min = "0")]
        public new E_Temperatures_Aval_Air_Extrait_Eau_Ch Theta_Aval_Air_Extrait_Eau_Ch
        {
            get { return Generateur_Thermodynamique_Electrique_Chauffage.Theta_Aval_Air_Extrait_Eau_Ch; }
            set { Generateur_Thermodynamique_Electrique_Chauffage.Theta_Aval_Air_Extrait_Eau_Ch = value; }
        }

        /// <summary>
        /// Indiquer les valeurs des températures amont pour la machine air extrait - air exterieur / eau en fonctionnement chauffag
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait - air exterieur / eau en fonctionnement chauffage", Value = "1", Min = "0")]
        public new E_Temperatures_Amont_Air_Extrait_Air_Exterieur_Eau_Ch Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ch
        {
            // Kept in the heating half next to the air-extrait-eau set above, independent of it.
            get { return Generateur_Thermodynamique_Electrique_Chauffage.Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ch; }
            set { Generateur_Thermodynamique_Electrique_Chauffage.Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ch = value; }
        }

        /// <summary>
        /// Indiquer les valeurs des températures aval pour la machine air extrait - air exterieur / eau en fonctionnement chauffage
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait - air exterieur / eau en fonctionnement chauffage", Value = "1", Min = "0")]
        public new E_Temperatures_Aval_Air_Extrait_Air_Exterieur_Eau_Ch Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ch
        {
            get { return Generateur_Thermodynamique_Electrique_Chauffage.Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ch; }
            set { Generateur_Thermodynamique_Electrique_Chauffage.Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ch = value; }
        }

        /// <summary>
        /// Indiquer la matrice des performances (COP ou EER)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore()]
        [GARTARADecoration.RentaRo_Property(Title = "Matrice des performances (COP ou EER)", Value = "0", Min = "0")]
        [GARTARADecoration.RentaRo_Matrix(IsColored = true)]
        public new double[,] Performance_Ch
        {
            // XmlSerializer cannot handle a two-dimensional array, so this property is ignored for
            // XML. The matrix is written through Performance_DTO_Ch under the element name
            // Performance_Ch.
            get { return Generateur_Thermodynamique_Electrique_Chauffage.Performance; }
            set { Generateur_Thermodynamique_Electrique_Chauffage.Performance = value; }
        }

        /// <summary>
        /// Indiquer la matrice des performances (COP ou EER)(chaine de charactères DTO)
        /// </summary>
        [System.Xml.Serialization.XmlElement("Performance_Ch")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public string Performance_DTO_Ch
        {
            // Each set replaces the whole heating matrix with a newly parsed array. Each get
            // formats the current matrix again, so what the XML holds depends only on the two
            // Outils_Data conversions.
            set { Performance_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
            get { return new Outils_Data().ConvertDouble2DArrayToString(Performance_Ch); }
        }

        /// <summary>
        /// Indiquer la matrice des puissance absorbée à pleine charge en chauffage
        /// </summary>
        [System.Xml.Serialization.XmlIgnore()]
        [GARTARADecoration.RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en chauffage", Unit = UnitsML_RT_Consts.STRING_kW, Value = "0", Min = "0")]
        [GARTARADecoration.RentaRo_Matrix(IsColored = true)]
        public new double[,] Pabs_Ch
        {
            // Same pattern as Performance_Ch: the XML goes through Pabs_DTO_Ch, and the values are
            // in kW per the attribute unit.
            get { return Generateur_Thermodynamique_Electrique_Chauffage.Pabs; }
            set { Generateur_Thermodynamique_Electrique_Chauffage.Pabs = value; }
        }

        /// <summary>
        /// Indiquer la matrice des puissance absorbée à pleine charge en chauffage (chaine de charactères DTO)
        /// </summary>
        [System.Xml.Serialization.XmlElement("Pabs_Ch")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public string Pabs_DTO_Ch
        {
            set { Pabs_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
            get { return new Outils_Data().ConvertDouble2DArrayToString(Pabs_Ch); }
        }
        /// <summary>
        /// Indiquer la matrice COR des indicateurs certification ou justification en chauffage
        /// </summary>
        [System.Xml.Serialization.XmlIgnore()]
        [GARTARADecoration.RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage.", Value = "0", Min = "0", Max = "2")]
        [GARTARADecoration.RentaRo_Matrix(IsColored = true)]
        public new double[,] COR_Ch
        {
            // Cells are declared 0 to 2, with 1 for certified and 2 for justified per the title.
            // They are stored as double, so the same string conversion as the other matrices
            // applies.
            get { return Generateur_Thermodynamique_Electrique_Chauffage.COR; }
            set { Generateur_Thermodynamique_Electrique_Chauffage.COR = value; }
        }

        /// <summary>
        /// Indiquer la matrice COR des indicateurs certification ou justification (chaine de charactères DTO)
        /// </summary>
        [System.Xml.Serialization.XmlElement("COR_Ch")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public string COR_DTO_Ch
        {
            set { COR_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
            get { return new Outils_Data().ConvertDouble2DArrayToString(COR_Ch); }
        }
        /// <summary>
        /// Statut valeur pivot en chauffage
        /// </summary>    
        [GARTARADecoration.RentaRo_Property(Title = "Statut de la valeur pivot en chauffage, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch
        {
            // The pivot status is held by the heating half only. The ECS half has its own through
            // Statut_Val_Pivot_Ecs.
            get { return Generateur_Thermodynamique_Electrique_Chauffage.Statut_Val_Pivot; }
            set { Generateur_Thermodynamique_Electrique_Chauffage.Statut_Val_Pivot = value; }
        }

        /// <summary>
        /// Seuil pivot de COP
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en chauffage des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_Cop_Ch
        {
            // Per the titles, the pivot COP and Pabs apply when no certified or justified
            // performance exists. Each half keeps its own pair.
            get { return Generateur_Thermodynamique_Electrique_Chauffage.Val_Cop; }
            set { Generateur_Thermodynamique_Electrique_Chauffage.Val_Cop = value; }
        }

        /// <summary>
        /// Valeur pivot de Pabs
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = UnitsML_RT_Consts.STRING_kW, Value = "0", Min = "0")]
        public double Val_Pabs_Ch
        {
            get { return Generateur_Thermodynamique_Electrique_Chauffage.Val_Pabs; }
            set { Generateur_Thermodynamique_Electrique_Chauffage.Val_Pabs = value; }
        }
        #endregion

        #region Température limites chauffage
        #region Limites de fonctionnement
        /// <summary>
        /// Indique si l’arrêt de la machine est dû aux limites des températures des sources en chauffage
        /// </summary>
        [GARTARADecoration.RentaRo_Group("Températures limites de fonctionnement")]
        [GARTARADecoration.RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en Chauffage", Value = "1")]
        public E_Lim_T Lim_Theta_Ch
        {
            // Operating limits are kept per half, so heating and ECS may stop at different
            // temperatures.
            get { return Generateur_Thermodynamique_Electrique_Chauffage.Lim_Theta; }
            set { Generateur_Thermodynamique_Electrique_Chauffage.Lim_Theta = value; }
        }


        /// <summary>
        /// Indiquer la température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Chauffage
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = RE2020.UnitsML_RT_Consts.STRING_DEGREE_C, Value = "0", Min = "0")]
        public double Theta_Max_Av_Ch
        {
            get { return Generateur_Thermodynamique_Electrique_Chauffage.Theta_Max_Av; }
            set { Generateur_Thermodynamique_Electrique_Chauffage.Theta_Max_Av = value; }
        }

        /// <summary>
        /// Indiquer la température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Chauffage
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Chauffage", Unit = RE2020.UnitsML_RT_Consts.STRING_DEGREE_C, Value = "0")]
        public double Theta_Min_Am_Ch
        {
            // Unlike the downstream maximum, no Min is declared here, so the attribute allows a
            // negative upstream temperature.
            get { return Generateur_Thermodynamique_Electrique_Chauffage.Theta_Min_Am; }
            set { Generateur_Thermodynamique_Electrique_Chauffage.Theta_Min_Am = value; }
        }
        #endregion

        #endregion
        #endregion
        #region Partie Ecs
        #region Performances pleine charge
        /// <summary>
        /// Statut de la donnée concernant les valeur certifiées ou mesurées en Ecs
        /// </summary>
        [GARTARADecoration.RentaRo_Group("Performances à pleine charge")]
        [GARTARADecoration.RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Ecs", Value = "1", Min = "0", Max = "2")]
        public new E_Existe_Valeur_Certifiee Statut_Donnee_Ecs
        {
            // Also hides the inherited member, so it is reached only through this type.
            get { return Generateur_Thermodynamique_Electrique_Ecs.Statut_Donnee; }
            set { Generateur_Thermodynamique_Electrique_Ecs.Statut_Donnee = value; }
        }
        /// <summary>
        /// Indiquer les valeurs des températures amont pour la machine air extrait / eau en fonctionnement d'Ecs
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait / eau en fonctionnement d'Ecs", Value = "1", Min = "0")]
        public new E_Temperatures_Amont_Air_Extrait_Eau_Ecs Theta_Amont_Air_Extrait_Eau_Ecs
        {
            get { return Generateur_Thermodynamique_Electrique_Ecs.Theta_Amont_Air_Extrait_Eau_Ecs; }
            set { Generateur_Thermodynamique_Electrique_Ecs.Theta_Amont_Air_Extrait_Eau_Ecs = value; }
        }

        /// <summary>
        /// Indiquer les valeurs des températures aval pour la machine air extrait / eau en fonctionnement d'Ecs
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extrait / eau en fonctionnement d'Ecs", Value = "1", Min = "0")]
        public new E_Temperatures_Aval_Air_Extrait_Eau_Ecs Theta_Aval_Air_Extrait_Eau_Ecs
        {
            get { return Generateur_Thermodynamique_Electrique_Ecs.Theta_Aval_Air_Extrait_Eau_Ecs; }
            set { Generateur_Thermodynamique_Electrique_Ecs.Theta_Aval_Air_Extrait_Eau_Ecs = value; }
        }

        /// <summary>
        /// Indiquer les valeurs des températures amont pour la machine air extrait - air exterieur / eau en fonctionnement d'Ecs
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extrait / eau en fonctionnement d'Ecs", Value = "1", Min = "0")]
        public new E_Temperatures_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs
        {
            get { return Generateur_Thermodynamique_Electrique_Ecs.Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs; }
            set { Generateur_Thermodynamique_Electrique_Ecs.Theta_Amont_Air_Extrait_Air_Exterieur_Eau_Ecs = value; }
        }

        /// <summary>
        /// Indiquer les valeurs des températures aval pour la machine air extrait - air exterieur / eau en fonctionnement d'Ecs
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extrait / eau en fonctionnement d'Ecs", Value = "1", Min = "0")]
        public new E_Temperatures_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs
        {
            get { return Generateur_Thermodynamique_Electrique_Ecs.Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs; }
            set { Generateur_Thermodynamique_Electrique_Ecs.Theta_Aval_Air_Extrait_Air_Exterieur_Eau_Ecs = value; }
        }

        /// <summary>
        /// Indiquer la matrice des performances (COP ou EER)
        /// </summary>
        [System.Xml.Serialization.XmlIgnore()]
        [GARTARADecoration.RentaRo_Property(Title = "Matrice des performances (COP ou EER) en ECS", Value = "0", Min = "0")]
        [GARTARADecoration.RentaRo_Matrix(IsColored = true)]
        public new double[,] Performance_Ecs
        {
            // Written through Performance_DTO_Ecs for the same reason as the heating matrix.
            get { return Generateur_Thermodynamique_Electrique_Ecs.Performance; }
            set { Generateur_Thermodynamique_Electrique_Ecs.Performance = value; }
        }

        /// <summary>
        /// Indiquer la matrice des performances (COP ou EER)(chaine de charactères DTO)
        /// </summary>
        [System.Xml.Serialization.XmlElement("Performance_Ecs")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public string Performance_DTO_Ecs
        {
            // Replaces the whole ECS matrix on each set and reformats it on each get, as for
            // heating.
            set { Performance_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value); }
            get { return new Outils_Data().ConvertDouble2DArrayToString(Performance_Ecs); }
        }

        /// <summary>
        /// Indiquer la matrice des puissance absorbée à pleine charge en Ecs
        /// </summary>
        [System.Xml.Serialization.XmlIgnore()]
        [GARTARADecoration.RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en Ecs", Unit = UnitsML_RT_Consts.STRING_kW, Value = "0", Min = "0")]
        [GARTARADecoration.RentaRo_Matrix(IsColored = true)]
        public new double[,] Pabs_Ecs
        {
            get { return Generateur_Thermodynamique_Electrique_Ecs.Pabs; }
            set { Generateur_Thermodynamique_Electrique_Ecs.Pabs = value; }
        }

        /// <summary>
        /// Indiquer la matrice des puissance absorbée à pleine charge en Ecs (chaine de charactères DTO)
        /// </summary>
        [System.Xml.Serialization.XmlElement("Pabs_Ecs")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public string Pabs_DTO_Ecs
        {
            set { Pabs_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value); }
            get { return new Outils_Data().ConvertDouble2DArrayToString(Pabs_Ecs); }
        }
        /// <summary>
        /// Indiquer la matrice COR des indicateurs certification ou justification en Ecs
        /// </summary>
        [System.Xml.Serialization.XmlIgnore()]
        [GARTARADecoration.RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en ecs.", Value = "0", Min = "0", Max = "2")]
        [GARTARADecoration.RentaRo_Matrix(IsColored = true)]
        public new double[,] COR_Ecs
        {
            get { return Generateur_Thermodynamique_Electrique_Ecs.COR; }
            set { Generateur_Thermodynamique_Electrique_Ecs.COR = value; }
        }

        /// <summary>
        /// Indiquer la matrice COR des indicateurs certification ou justification (chaine de charactères DTO)
        /// </summary>
        [System.Xml.Serialization.XmlElement("COR_Ecs")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public string COR_DTO_Ecs
        {
            set { COR_Ecs = new Outils_Data().ConvertStringToDouble2DArray(value); }
            get { return new Outils_Data().ConvertDouble2DArrayToString(COR_Ecs); }
        }
        /// <summary>
        /// Statut valeur pivot en ecs
        /// </summary>    
        [GARTARADecoration.RentaRo_Property(Title = "Statut de la valeur pivot en Ecs, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ecs
        {
            get { return Generateur_Thermodynamique_Electrique_Ecs.Statut_Val_Pivot; }
            set { Generateur_Thermodynamique_Electrique_Ecs.Statut_Val_Pivot = value; }
        }

        /// <summary>
        /// Seuil pivot de COP
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en ecs  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_Cop_Ecs
        {
            get { return Generateur_Thermodynamique_Electrique_Ecs.Val_Cop; }
            set { Generateur_Thermodynamique_Electrique_Ecs.Val_Cop = value; }
        }

        /// <summary>
        /// Valeur pivot de Pabs
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en ecs lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = UnitsML_RT_Consts.STRING_kW, Value = "0", Min = "0")]
        public double Val_Pabs_Ecs
        {
            get { return Generateur_Thermodynamique_Electrique_Ecs.Val_Pabs; }
            set { Generateur_Thermodynamique_Electrique_Ecs.Val_Pabs = value; }
        }
        #endregion

        #region Température limites ecs
        #region Limites de fonctionnement
        /// <summary>
        /// Indique si l’arrêt de la machine est dû aux limites des températures des sources en ecs
        /// </summary>
        [GARTARADecoration.RentaRo_Group("Températures limites de fonctionnement")]
        [GARTARADecoration.RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en ecs", Value = "1")]
        public E_Lim_T Lim_Theta_Ecs
        {
            get { return Generateur_Thermodynamique_Electrique_Ecs.Lim_Theta; }
            set { Generateur_Thermodynamique_Electrique_Ecs.Lim_Theta = value; }
        }

        /// <summary>
        /// Indiquer la température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Ecs
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Ecs", Unit = RE2020.UnitsML_RT_Consts.STRING_DEGREE_C, Value = "0", Min = "0")]
        public double Theta_Max_Av_Ecs
        {
            get { return Generateur_Thermodynamique_Electrique_Ecs.Theta_Max_Av; }
            set { Generateur_Thermodynamique_Electrique_Ecs.Theta_Max_Av = value; }
        }

        /// <summary>
        /// Indiquer la température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs", Unit = RE2020.UnitsML_RT_Consts.STRING_DEGREE_C, Value = "0")]
        public double Theta_Min_Am_Ecs
        {
            get { return Generateur_Thermodynamique_Electrique_Ecs.Theta_Min_Am; }
            set { Generateur_Thermodynamique_Electrique_Ecs.Theta_Min_Am = value; }
        }
        #endregion

        #endregion
        #endregion
        #region Fonctionnement à charge réelle
        /// <summary>
        /// Statut de la définition des performances à charge partielle
        /// </summary>
        [GARTARADecoration.RentaRo_Group("Fonctionnement à charge réelle")]
        [GARTARADecoration.RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Value = "1", Min = "0", Max = "2")]
        public RT_Valeur_Declaree_Defaut Statut_Fonct_Part_Ch
        {
            // Although named _Ch, this setting and the following part-load settings down to
            // Taux_Ch are written to both halves. Heating and ECS therefore share them when they
            // are set through this class. The getters read the heating half only.
            get { return Generateur_Thermodynamique_Electrique_Chauffage.Valeur_Declaree_Defaut; }
            set
            { 
                Generateur_Thermodynamique_Electrique_Chauffage.Valeur_Declaree_Defaut = value;
                Generateur_Thermodynamique_Electrique_Ecs.Valeur_Declaree_Defaut = value;
            }
        }
        /// <summary>
        /// Type de fonctionnement du compresseur
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Type de fonctionnement du compresseur", Value = "1", Min = "0", Max = "2")]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Ch
        {
            get { return Generateur_Thermodynamique_Electrique_Chauffage.Fonctionnement_Compresseur; }
            set
            { 
                Generateur_Thermodynamique_Electrique_Chauffage.Fonctionnement_Compresseur = value;
                Generateur_Thermodynamique_Electrique_Ecs.Fonctionnement_Compresseur = value;
            }
        }

        /// <summary>
        /// Statut des valeurs utilisées pour paramétrer le fonctionnement continu
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "1", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Ch
        {
            get { return Generateur_Thermodynamique_Electrique_Chauffage.Statut_Fonctionnement_Continu; }
            set 
            { 
                Generateur_Thermodynamique_Electrique_Chauffage.Statut_Fonctionnement_Continu = value;
                Generateur_Thermodynamique_Electrique_Ecs.Statut_Fonctionnement_Continu = value;
            }
        }
        /// <summary>
        /// Taux de charge minimal de fonctionnement continu
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin_Ch
        {
            // Declared 0 to 1 as a load fraction. For example, 0.3 means continuous operation down
            // to 30 % of full load.
            get { return Generateur_Thermodynamique_Electrique_Chauffage.LRcontmin; }
            set 
            { 
                Generateur_Thermodynamique_Electrique_Chauffage.LRcontmin = value;
                Generateur_Thermodynamique_Electrique_Ecs.LRcontmin = value;
            }
        }

        /// <summary>
        /// Valeur du facteur forfaitaire pour corriger la performance lorsque le taux de charge de fonctionnement continu du générateur ou son jeu de données par défaut est supérieur à celui du màconcepteur.
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin_Ch
        {
            // This correction factor is shared by both halves, like LRcontmin, and is declared 0
            // to 2.
            get { return Generateur_Thermodynamique_Electrique_Chauffage.CCP_LRcontmin; }
            set 
            { 
                Generateur_Thermodynamique_Electrique_Chauffage.CCP_LRcontmin = value;
                Generateur_Thermodynamique_Electrique_Ecs.CCP_LRcontmin = value;
            }
        }

        /// <summary>
        /// Statut du Taux en Chauffage
        /// </summary>    
        [GARTARADecoration.RentaRo_Property(Title = "Statut du Taux en Chauffage", Value = "0", Min = "0", Max = "2")]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Ch
        {
            get { return Generateur_Thermodynamique_Electrique_Chauffage.Statut_Taux; }
            set 
            { 
                Generateur_Thermodynamique_Electrique_Chauffage.Statut_Taux = value;
                Generateur_Thermodynamique_Electrique_Ecs.Statut_Taux = value;
            }
        }

        /// <summary>
        /// Indiquer le Taux en Chauffage
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale en Chauffage", Value = "0", Min = "0", Max = "1")]
        public double Taux_Ch
        {
            // Per the title, this is the fraction 0 to 1 of total electric power taken by
            // auxiliaries. For example, 0.05 with 2 kW total gives 0.1 kW of auxiliaries.
            get { return Generateur_Thermodynamique_Electrique_Chauffage.Taux; }
            set 
            { 
                Generateur_Thermodynamique_Electrique_Chauffage.Taux = value;
                Generateur_Thermodynamique_Electrique_Ecs.Taux = value;
            }
        }

        /// <summary>
        /// Typologies d'émetteurs en chauffage
        /// </summary>
        [GARTARADecoration.RentaRo_Property(Title = "Typologies du système d'émission pour le chaffage", Value = "1", Min = "0", Max = "4")]
        public E_Emetteur Typo_Emetteur_Ch
        {
            // The emitter type is set on the heating half only. The ECS half keeps its own.
            get { return Generateur_Thermodynamique_Electrique_Chauffage.Typo_Emetteur; }
            set { Generateur_Thermodynamique_Electrique_Chauffage.Typo_Emetteur = value; }
        }
        #endregion
        #endregion
        #region Constructeur et destructeur
        /// <summary>
        /// Constructeur du générateur thermodynamique electrique double service 
        /// </summary>
        public RT_Data_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec()
        {
            // Every accessor of this class forwards to one of the two halves, so both must exist
            // before any property is read or set. The heating half is built first because the Name
            // getter used on the next lines reads it.
            m_generateur_thermodynamique_electrique_chauffage = new RT_Data_Generateur_Thermodynamique_Elec_NonReversible();
            // Name forwards to the heating half, so this gives that half its own current name and
            // leaves it unchanged.
            Generateur_Thermodynamique_Electrique_Chauffage.Name = Name;
            // The mode tag is the only thing that separates the two otherwise identical halves.
            // This half is tagged Chauffage and the other ECS, and nothing else in this class
            // changes either tag afterwards.
            Generateur_Thermodynamique_Electrique_Chauffage.Id_FouGen_Mod = E_Id_FouGen_Mode7.Chauffage;

            m_generateur_thermodynamique_electrique_ecs = new RT_Data_Generateur_Thermodynamique_Elec_NonReversible();
            // Name still reads the heating half at this point, so the water-heating half starts
            // with the same name as the heating half.
            Generateur_Thermodynamique_Electrique_Ecs.Name = Name;
            Generateur_Thermodynamique_Electrique_Ecs.Id_FouGen_Mod = E_Id_FouGen_Mode7.ECS;

        }
        /// <summary>
        /// destructeur du générateur thermodynamique electrique double service 
        /// </summary>
        ~RT_Data_Generateur_Thermodynamique_Electrique_DoubleService_Ixbetec()
        {
            m_generateur_thermodynamique_electrique_chauffage = null;
            m_generateur_thermodynamique_electrique_ecs = null;
        }

        #endregion
    }
}
