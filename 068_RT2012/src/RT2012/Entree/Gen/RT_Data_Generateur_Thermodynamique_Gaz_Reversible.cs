using RT2012;
using RT2012.Extensions;
using RentaRo;
using System;
using System.Xml;
using System.Xml.Linq;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
using RT2012.Entree.Gen;
using RT2012.Extensions.Enums;
#pragma warning disable 1591

namespace RT2012.Entree.Gen
{
    /// <summary>
    /// Générateur thermodynamique gaz réversible (chauffage et refroidissement).
    /// </summary>
    [XmlRoot("Generateur_Thermodynamique_Gaz_Reversible")]
    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RT2012.Entree.Gen.RT_Data_Generateur_Thermodynamique_Gaz_Reversible")]
    public class RT_Data_Generateur_Thermodynamique_Gaz_Reversible : RT_Data_Generateur,IRT_Data_Generateur_Instantane
    {
        #region Propriétés calculées

        #region Propriétés hérités

        /// <summary>
        /// Nombre de générateurs identiques
        /// </summary>
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Min = "1", Value = "1")]
        public override int Rdim
        {
            get
            {
                // This is kept in its own field and is not passed to the two one-way models, so
                // they keep their own Rdim values.
                return this.m_Rdim;
            }
            set
            {
                this.m_Rdim = value;
            }
        }

        protected Int32 m_Rdim;

        #endregion

        #region Propriétés hors classe de base-------------

        internal E_Id_FouGen_Mode8 Id_FouGen_Mod
        {
            get
            {
                // This is a constant. It tells the rest of the program that one object covers both
                // heating and cooling, even though each one-way model has its own single mode.
                return E_Id_FouGen_Mode8.Chauffage_et_Refroidissement;
            }
        }

        /// <summary>
        /// Indice de priorité aux générateurs pour les appels en CHAUFFFAGE
        /// </summary>
        [RentaRo_Property(Min = "1", Title = "Indice de priorité en chauffage", Value = "1")]
        public Int32 Idpriorite_Ch
        {
            get
            {
                return this.m_Idpriorite_Ch;
            }
            set
            {
                this.m_Idpriorite_Ch = value;
            }

        } private Int32 m_Idpriorite_Ch;

        /// <summary>
        /// Indice de priorité aux générateurs pour les appels en REFROIDISSEMENT
        /// </summary>
        [RentaRo_Property(Min = "1", Title = "Indice de priorité en refroidissement", Value = "1")]
        public Int32 Idpriorite_Fr
        {
            get
            {
                return this.m_Idpriorite_Fr;
            }
            set
            {
                this.m_Idpriorite_Fr = value;
            }
        } private Int32 m_Idpriorite_Fr;

        /// <summary>
        /// Type de machine en chaud et en froid
        /// </summary>
        [RentaRo_Property(Title = "Type de machine", Value = "1")]
        public E_Systeme_Thermodynamique_Gaz_Reversible Sys_Thermo
        {
            get
            {
                return m_Sys_Thermo;
            }
            set
            {
                m_Sys_Thermo = value;

                // The new value is stored before this check. If the value is rejected, the
                // exception leaves m_Sys_Thermo holding it, and the two one-way models keep the
                // machine types they had before.
                if (m_Sys_Thermo == E_Systeme_Thermodynamique_Gaz_Reversible.Machine_air_eau)
                {
                    // A reversible air/water machine maps to the classic air/water absorption heat
                    // pump for heating and to the air/water chiller for cooling. The two models
                    // are always switched together so they never describe different machine
                    // families.
                    m_Generateur_Thermo_Chauffage.Sys_Thermo_Abso_Ch = E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_air_eau_classique;
                    m_Generateur_Thermo_Refroidissement.Sys_Thermo_Abso_Fr = E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_air_eau;
                }
                else if (m_Sys_Thermo == E_Systeme_Thermodynamique_Gaz_Reversible.Machine_eau_eau)
                {
                    m_Generateur_Thermo_Chauffage.Sys_Thermo_Abso_Ch = E_Systeme_Thermodynamique_Absorption_Chauffage.GAHP_eau_eau;
                    m_Generateur_Thermo_Refroidissement.Sys_Thermo_Abso_Fr = E_Systeme_Thermodynamique_Absorption_Refroidissement.Refroidisseurs_eau_eau;
                }
                else
                {
                    // Only the air/water and water/water values are accepted. Any other value
                    // stops the assignment, and with it the XML load of this object.
                    throw new RT_Data_Exception("Le type de machine thermodynamique reversible" + m_Sys_Thermo.ToString() + "n'est pas reconnu", this, "Sys_Thermo");
                }

            }
        } private E_Systeme_Thermodynamique_Gaz_Reversible m_Sys_Thermo;


        /// <summary>
        /// identifiant du groupe de la machine thermodynamique
        /// </summary>
        [RentaRo_Property(Min = "0", Value = "0")]
        [RentaRo_Link(Link = "projet/batiment/zone/groupe", Title = "Groupe où est localisée la machine thermodynamique sur boucle d'eau")]
        public Int32 Id_Groupe
        {
            get
            {
                return m_Id_Groupe;
            }
            set
            {
                m_Id_Groupe = value;
            }
        }

        private Int32 m_Id_Groupe;

        #endregion

        #region Chauffage

        [RentaRo_Group("Chauffage")]
        [RentaRo_Link(Link = "projet/generation/source_amont", Title = "Identifiant de la source amont en chauffage")]
        public Int32 Id_Source_Amont_Ch
        {
            get
            {
                // Every heating property below only passes through to
                // m_Generateur_Thermo_Chauffage. This class stores none of those values itself.
                return m_Generateur_Thermo_Chauffage.Id_Source_Amont;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Id_Source_Amont = value;
            }
        }

        /// <summary>
        /// Statut des données concernant l'existance et mesurées des valeurs de performance certifiées
        /// </summary>
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en chauffage", Value = "0")]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Statut_Donnee;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Statut_Donnee = value;
            }
        }

        /// <summary>
        /// Valeurs des températures aval pour la machine air / eau classique
        /// 0 ( -1 au TH-BCE) la température aval est égale à la sortie de la machine
        /// 1 la température aval est la température ECS après éç
        /// </summary>
        [RentaRo_Property( Title = "Valeurs des températures aval pour la machine air / eau classique en chauffage", Value = "1" )]
        public E_Temperatures_Aval_Air_Eau_classique Theta_Aval_Air_Eau_classique
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Eau_classique;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Eau_classique = value;
            }
        }

        /// <summary>
        /// Valeurs des températures amont
        /// </summary>
        [RentaRo_Property( Title = "Valeurs des températures amont pour la machine air / eau", Value = "1" )]
        public E_Temperatures_Amont_Air_Exterieur Theta_Amont_Air_Eau
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Eau;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Eau = value;
            }
        }

        /// <summary>
        /// Valeurs des températures amont pour la machine eau / eau
        /// température de l'eau : sortie du collecteur situé sur les émetteurs des différentes zones
        /// </summary>
        [RentaRo_Property( Title = "Valeurs des températures amont pour la machine eau / eau en chauffage", Value = "1" )]
        public RT2012.Extensions.Enums.E_Temperatures_Amont_Eau_Eau Theta_Amont_Eau_Eau
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_Eau;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Theta_Amont_Eau_Eau = value;
            }
        }

        /// <summary>
        /// Valeurs des températures aval pour la machine eau / eau
        /// température de l'eau : sortie générateur il s'agit de la température de l'eau sur le réseau eau 
        /// les calculs d’optimisation se font en chaque heure du calcul. 
        /// Les températures sont non modifiables 
        /// </summary>
        [RentaRo_Property( Title = "Valeurs des températures aval pour la machine eau / eau en chauffage", Value = "1" )]
        public E_Temperatures_Aval_Eau_Eau Theta_Aval_Eau_Eau
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_Eau;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Theta_Aval_Eau_Eau = value;
            }
        }

        /// <summary>
        /// Performance des machines en chauffage
        /// N.B : ne sont pas lisibles dans la biographie
        /// </summary>
        [RentaRo_Property( Title = "Matrice des performances en chauffage", Value = "0", Min = "0" )]
        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_Matrix( IsColored = true)]
        public double[,] GUE_Ch
        {
            // The getter returns the array held by the heating model, not a copy. Editing a cell
            // changes the model directly.
            get
            {
                return m_Generateur_Thermo_Chauffage.GUE;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.GUE=value;
            }
        }

        /// <summary>
        /// GUE_Ch en chaine de caractères pour la saisie XML en objet,
        /// </summary>
        [XmlElement("GUE_Ch")]
        [System.ComponentModel.Browsable( false )]
        [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
        public string GUE_Ch_DTO
        {
            get
            {
                // XmlSerializer cannot write a double[,], so the matrix is saved as text under the
                // element name "GUE_Ch". Renaming that element breaks loading of files that are
                // already saved.
                return RT2012.Extensions.Outils_Data.InstancePartagee.ConvertDouble2DArrayToString( GUE_Ch );
            }
            set
            {
                // Loading replaces the whole heating matrix with a new array. Nothing in this
                // setter checks its size against the other heating matrices.
                GUE_Ch = RT2012.Extensions.Outils_Data.InstancePartagee.ConvertStringToDouble2DArray( value );
            }
        }

        /// <summary>
        /// Performance des machines en chauffage
        /// N.B : ne sont pas lisibles dans la biographie
        /// </summary>
        [RentaRo_Property( Title = "Matrice des puissances absorbées à pleine charge en chauffage", Min = "0", Value = "0", Unit = "kW" )]
        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_Matrix( IsColored = true)]
        public double[,] Pabs_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Pabs;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Pabs=value;
            }
        }

        /// <summary>
        /// Pabs_Ch_DTO en chaine de caractères pour la saisie XML en objet,
        /// </summary>
        [XmlElement("Pabs_Ch")]
        [System.ComponentModel.Browsable( false )]
        [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
        public string Pabs_Ch_DTO
        {
            get
            {
                // This saves the same way as GUE_Ch_DTO, under the element name "Pabs_Ch".
                return RT2012.Extensions.Outils_Data.InstancePartagee.ConvertDouble2DArrayToString( Pabs_Ch );
            }
            set
            {
                Pabs_Ch = RT2012.Extensions.Outils_Data.InstancePartagee.ConvertStringToDouble2DArray( value );
            }
        }

        /// <summary>
        /// Etat de la certification des performances en chauffage
        /// N.B : ne sont pas lisibles dans la biographie
        /// </summary>
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en chauffage", Min = "0", Max = "2", Value = "0")]
        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_Matrix( IsColored = true)]
        public double[,] COR_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.COR;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.COR = value;
            }
        }

        /// <summary>
        /// COR_Ch_DTO en chaine de caractères pour la saisie XML en objet,
        /// </summary>
        [XmlElement("COR_Ch")]
        [System.ComponentModel.Browsable( false )]
        [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
        public string COR_Ch_DTO
        {
            get
            {
                // Cells are certification flags that hold 0, 1 or 2, but they are saved as doubles
                // like the other matrices.
                return RT2012.Extensions.Outils_Data.InstancePartagee.ConvertDouble2DArrayToString( COR_Ch );
            }
            set
            {
                COR_Ch = RT2012.Extensions.Outils_Data.InstancePartagee.ConvertStringToDouble2DArray( value );
            }
        }

        /// <summary>
        /// Performance des machines en chauffage
        /// N.B : ne sont pas lisibles dans la biographie
        /// </summary>
        [RentaRo_Property( Title = "Matrice des puissances d’auxiliaires à pleine charge en chauffage", Min = "0", Value = "0", Unit = "kW" )]
        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_Matrix( IsColored = true)]
        public double[,] Paux_pc_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Paux_pc;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Paux_pc=value;
            }
        }

        /// <summary>
        /// Pabs_pc_Ch_DTO en chaine de caractères pour la saisie XML en objet,
        /// </summary>
        [XmlElement("Paux_pc_Ch")]
        [System.ComponentModel.Browsable( false )]
        [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
        public string Paux_pc_Ch_DTO
        {
            get
            {
                // The element name is "Paux_pc_Ch", without the DTO suffix, so it matches the name
                // of the matrix property.
                return RT2012.Extensions.Outils_Data.InstancePartagee.ConvertDouble2DArrayToString( Paux_pc_Ch );
            }
            set
            {
                Paux_pc_Ch = RT2012.Extensions.Outils_Data.InstancePartagee.ConvertStringToDouble2DArray( value );
            }
        }

        /// <summary>
        /// Si la résultante des donnes techniques est certifié abi et si non méthode K et si non valeur declaré ou par défaut
        /// </summary>
        [RentaRo_Property( Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1" )]
        public RT2012.Extensions.Enums.RT_Valeur_Declaree_Defaut Statut_GUE_Pivot_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Statut_GUE_Pivot;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Statut_GUE_Pivot=value;
            }
        }

        /// <summary>
        /// Valeur déclarée GUE
        /// </summary>
        [RentaRo_Property( Title = "Valeur pivot déclarée de la performance des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Value = "0" )]
        public double Val_GUE_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Val_GUE;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Val_GUE=value;
            }
        }

        /// <summary>
        /// Statut de la valeur pivot auxiliaire
        /// </summary>
        [RentaRo_Property( Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1" )]
        public RT2012.Extensions.Enums.RT_Valeur_Declaree_Defaut Statut_Paux_Pivot_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Statut_Paux_Pivot;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Statut_Paux_Pivot=value;
            }
        }

        /// <summary>
        /// Valeur pivot déclarée Paux_pc
        /// </summary>
        [RentaRo_Property( Title = "Valeur pivot déclarée de la puissance absorbée  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Value = "0", Unit = "kW" )]
        public double Val_Paux_pc_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Val_Paux_pc;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Val_Paux_pc=value;
            }
        }

        /// <summary>
        /// Valeur déclarée Pabs
        /// </summary>
        [RentaRo_Property( Title = "Valeur pivot déclarée de la puissance absorbée  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Value = "0", Unit = "kW" )]
        public double Val_Pabs_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Val_Pabs;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Val_Pabs=value;
            }
        }

        #region Propriétés post-résolution de contrainte Ch

        #region limites de fonctionnement

        /// <summary>
        /// le type de limite si GUE=NA
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property( Title = "Arrêt de la machine dû aux limites des températures des sources en chauffage", Value = "0" )]
        public E_Lim_T Lim_Theta_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Lim_Theta;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Lim_Theta=value;
            }
        }

        /// <summary>
        /// 0-> Tav max en Chaud/ -99 if N/A
        /// </summary>
        [RentaRo_Property( Min = "0", Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en chauffage", Value = "0", Unit = "°C" )]
        public double Theta_Max_Av
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Theta_Max_Av;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Theta_Max_Av=value;
            }
        }

        /// <summary>
        /// Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en chauffage
        /// </summary>
        [RentaRo_Property( Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en chauffage", Value = "0", Unit = "°C" )]
        public double Theta_Min_Am
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Theta_Min_Am;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Theta_Min_Am=value;
            }
        }

        [System.Xml.Serialization.XmlIgnore]
        public RT_Id_Fl_Amont Id_Fl_Amont_Ch
        {
            get
            {
                // The getter is read-only and marked XmlIgnore, so the value comes from the
                // heating model and is never saved with this object.
                return m_Generateur_Thermo_Chauffage.Id_Fl_Amont;
            }
        }

        #endregion


        #region fonctionnement à charge réelle

        /// <summary>
        /// Valeurs déclarées et par défaut
        /// </summary>
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [RentaRo_Property( Title = "Valeurs déclarées et par défaut", Value = "1" )]
        public RT2012.Extensions.Enums.RT_Valeur_Declaree_Defaut Statut_Bruleur_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Statut_Bruleur;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Statut_Bruleur=value;
            }
        }

        /// <summary>
        /// Le mode de fonctionnement du brûleur en chauffage
        /// </summary>
        [RentaRo_Property( Title = "Le mode de fonctionnement du brûleur en chauffage", Value = "1" )]
        public E_Fonctionnement_Bruleur Fonctionnement_Bruleur_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Fonctionnement_Bruleur;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Fonctionnement_Bruleur=value;
            }
        }

        /// <summary>
        /// Taux minimal de charge en fonctionnement continu en chauffage
        /// </summary>
        [RentaRo_Property( Title = "Taux minimal de charge en fonctionnement continu en chauffage", Min = "0", Max = "1", Value = "0" )]
        public double LRcontmin_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.LRcontmin;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.LRcontmin=value;
            }
        }

        /// <summary>
        /// correction de performance en fonction de la charge à LRcontmin en chauffage
        /// A partir de la valeur de CCP on obtient CCP selon le bareme ci dessous avec
        /// 0 : (*Y;*Y/RdtMax);(Y; Rdt(Lr))
        /// 1 : (*RdtMax/Y;RdtMax);(Y; Rdt(Lr))
        /// 2 : (0;0)-(LRcontmin; Rdt(Lr))-(Y; Rdt(Lr))
        /// </summary>
        [RentaRo_Property( Title = "Correction performance en fonction de la charge à LRcontmin en chauffage", Min = "0", Max = "2", Value = "0" )]
        public double CCP_LRcontmin_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.CCP_LRcontmin;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.CCP_LRcontmin=value;
            }
        }

        /// <summary>
        /// Statut autres données
        /// </summary>
        [RentaRo_Property( Title = "Statut autres données", Value = "0" )]
        public RT2012.Entree.E_Valeur_Certifie_Justifiee_Defaut Statut_Autres_Donnees_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Statut_Autres_Donnees;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Statut_Autres_Donnees=value;
            }
        }

        /// <summary>
        /// Puissances d’auxiliaires à charge nulle en chauffage
        /// </summary>
        [RentaRo_Property( Title = "Puissances d’auxiliaires à charge nulle en chauffage", Min = "0", Value = "0", Unit = "W" )]
        public double Paux0_Ch
        {
            get
            {
                // The unit is W here, while the full-load auxiliary matrix and pivot values are in
                // kW. A value moved between them needs scaling by 1000.
                return m_Generateur_Thermo_Chauffage.Paux0;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Paux0=value;
            }
        }



        /// <summary>
        /// En chauffage typologie d'émetteur par défaut: Corps de chauffe
        /// </summary>
        [RentaRo_Property( Title = "Typologies du système d'émission en chauffage", Value = "0" )]
        public E_Emetteur Typo_Emetteur_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Typo_Emetteur;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Typo_Emetteur=value;
            }
        }

        #endregion

        #region performance de combustion en chaud

        /// <summary>
        /// Valeurs déclarées et par défaut
        /// </summary>
        [RentaRo_Group("Performance de combustion en chaud")]
        [RentaRo_Property( Title = "Valeurs déclarées et par défaut", Value = "1" )]
        public RT2012.Extensions.Enums.RT_Valeur_Declaree_Defaut Statut_Echangeur_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Statut_Echangeur;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Statut_Echangeur=value;
            }
        }

        /// <summary>
        /// Si l'échangeur est installé sur les fumées ou sur le circuit eau en chauffage
        /// </summary>
        [RentaRo_Property( Title = "Echangeur eau chauffage ou fumeés", Value = "0" )]
        public RT_Oui_Non Echangeur_Eau_Ch_Fumee
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Echangeur_Eau_Ch_Fumee;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Echangeur_Eau_Ch_Fumee=value;
            }
        }

        /// <summary>
        /// Rendement sur PCI de combustion du gaz en chauffage
        /// </summary>
        [RentaRo_Property( Title = "Rendement sur PCI de combustion du gaz en chauffage (en %)", Min = "0", Max = "150", Value = "0" )]
        public double Rdt_Comp_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Rdt_Comp;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Rdt_Comp=value;
            }
        }

        /// <summary>
        /// Pertes_40deg de la machine durant les phases arrêt en chauffage. 
        /// Cette valeur des pertes donne les pertes sur l’évaporateur uniquement
        /// </summary>
        [RentaRo_Property( Title = "Pertes_40deg de la machine durant les phases arrêt en chauffage", Min = "0", Value = "0", Unit = "W" )]
        public double Pertes_40deg_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Pertes_40deg;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Pertes_40deg=value;
            }
        }

        #endregion

        #endregion
        #endregion

        #region Refroidissement

        /// <summary>
        /// Identifiant de la source amont appelé source de refroidissement (aérortheme, (mois rejet sur puisd), rejet boucle d'eau)
        /// </summary>
        [RentaRo_Group("Refroidissement")]
        [RentaRo_Link(Link = "projet/generation/source_amont", Title = "Identifiant de la source amont en refroidissement")]
        public Int32 Id_Source_Amont_Fr
        {
            get
            {
                // Every cooling property below only passes through to
                // m_Generateur_Thermo_Refroidissement.
                return m_Generateur_Thermo_Refroidissement.Id_Source_Amont;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.Id_Source_Amont=value;
            }
        }

        /// <summary>
        /// Statut des données concernant l'existance et mesurées des valeurs de performance certifiées
        /// </summary>
        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property( Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en refrodissement", Value = "1" )]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.Statut_Donnee;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.Statut_Donnee=value;
            }
        }

        /// <summary>
        /// Types de cycle de machine en refroidissement
        /// </summary>
        [RentaRo_Property( Title = "Types de cycle de machine en refroidissement", Value = "1" )]
        public E_Cycle_Fr Cycle_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.Cycle_Fr;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.Cycle_Fr=value;
            }
        }

        /// <summary>
        /// Valeurs des températures amont pour les systèmes Systeme_Thermodynamique_Absorption :refroidisseurs_air_eau
        /// </summary>
        [RentaRo_Property( Title = "Valeurs des températures amont pour la machine air /eau en fonctionnement refroidissement", Value = "1" )]
        public E_Temperatures_Amont_Air_Eau Theta_Amont_Air_Eau_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Eau_Fr;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Eau_Fr=value;
            }
        }


        /// <summary>
        /// Valeurs des températures aval (elles doivent etre cohérent avec le type du générateur)
        /// </summary>
        [RentaRo_Property( Title = "Valeurs des températures aval pour la machine air / eau en fonctionnement refroidissement", Value = "1" )]
        public E_Temperatures_Aval_Refroidisseur_Eau_Eau Theta_Aval_Air_Eau_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Eau_Fr;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Eau_Fr=value;
            }
        }


        /// <summary>
        /// Valeurs des températures amont
        /// </summary>
        [RentaRo_Property( Title = "Valeurs des températures amont pour la machine air extrait /air recyclé  en fonctionnement refroidissement", Value = "1" )]
        public E_Temperatures_Amont_Eau_Tour Theta_Amont_Eau_Tour_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_Tour;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.Theta_Amont_Eau_Tour=value;
            }
        }

        /// <summary>
        /// Performance des machines en refroidissement
        /// N.B : ne sont pas lisibles dans la biographie
        /// </summary>
        [RentaRo_Property( Title = "Matrice des performances en refroidissement", Value = "0", Min = "0" )]
        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_Matrix( IsColored = true)]
        public double[,] GUE_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.GUE;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.GUE=value;
            }
        }

        /// <summary>
        /// GUE_Fr_DTO en chaine de caractères pour la saisie XML en objet,
        /// </summary>
        [XmlElement("GUE_Fr")]
        [System.ComponentModel.Browsable( false )]
        [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
        public string GUE_Fr_DTO
        {
            get
            {
                // This is the cooling counterpart of GUE_Ch_DTO. It writes the cooling model's
                // matrix under the element name "GUE_Fr".
                return RT2012.Extensions.Outils_Data.InstancePartagee.ConvertDouble2DArrayToString( GUE_Fr );
            }
            set
            {
                GUE_Fr = RT2012.Extensions.Outils_Data.InstancePartagee.ConvertStringToDouble2DArray( value );
            }
        }

        /// <summary>
        /// Performance des machines en refroidissement
        /// N.B : ne sont pas lisibles dans la biographie
        /// </summary>
        [RentaRo_Property( Title = "Matrice des puissances absorbées à pleine charge en refroidissement", Min = "0", Value = "0", Unit = "kW" )]
        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_Matrix( IsColored = true)]
        public double[,] Pabs_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.Pabs;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.Pabs=value;
            }
        }

        /// <summary>
        /// Puissance absorbe de la machine en refroidissement DTO
        /// </summary>
        [XmlElement("Pabs_Fr")]
        [System.ComponentModel.Browsable( false )]
        [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
        public string Pabs_Fr_DTO
        {
            get
            {
                // This saves the cooling absorbed-power matrix, in kW, as text under the element
                // name "Pabs_Fr".
                return RT2012.Extensions.Outils_Data.InstancePartagee.ConvertDouble2DArrayToString( Pabs_Fr );
            }
            set
            {
                Pabs_Fr = RT2012.Extensions.Outils_Data.InstancePartagee.ConvertStringToDouble2DArray( value );
            }
        }

        /// <summary>
        /// Etat de la certification des performances en refroidissement
        /// N.B : ne sont pas lisibles dans la biographie
        /// </summary>
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en refroidissement", Min = "0", Max = "2", Value = "0")]
        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_Matrix(IsColored=true)]
        public double[,] COR_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.COR;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.COR=value;
            }
        }

        /// <summary>
        /// COR_Fr_DTO en chaine de caractères pour la saisie XML en objet,
        /// </summary>
        [XmlElement("COR_Fr")]
        [System.ComponentModel.Browsable( false )]
        [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
        public string COR_Fr_DTO
        {
            get
            {
                // This is the cooling certification matrix (0, 1 or 2 per cell), saved as text
                // under the element name "COR_Fr".
                return RT2012.Extensions.Outils_Data.InstancePartagee.ConvertDouble2DArrayToString( COR_Fr );
            }
            set
            {
                COR_Fr = RT2012.Extensions.Outils_Data.InstancePartagee.ConvertStringToDouble2DArray( value );
            }
        }

        /// <summary>
        /// Performance des machines en refroidissement
        /// N.B : ne sont pas lisibles dans la biographie
        /// </summary>
        [RentaRo_Property( Title = "Matrice des puissances d’auxiliaires à pleine charge en refroidissement", Min = "0", Value = "0", Unit = "kW" )]
        [System.Xml.Serialization.XmlIgnore]
        [RentaRo_Matrix( IsColored = true)]
        public double[,] Paux_pc_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.Paux_pc;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.Paux_pc=value;
            }
        }

        /// <summary>
        /// Paux_pc_Fr_DTO en chaine de caractères pour la saisie XML en objet,
        /// </summary>
        [XmlElement("Paux_pc_Fr")]
        [System.ComponentModel.Browsable( false )]
        [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
        public string Paux_pc_Fr_DTO
        {
            get
            {
                // This is the cooling full-load auxiliary matrix, saved as text under the element
                // name "Paux_pc_Fr".
                return RT2012.Extensions.Outils_Data.InstancePartagee.ConvertDouble2DArrayToString( Paux_pc_Fr );
            }
            set
            {
                Paux_pc_Fr = RT2012.Extensions.Outils_Data.InstancePartagee.ConvertStringToDouble2DArray( value );
            }
        }

        /// <summary>
        /// Si la résultante des donnes techniques est certifié abi et si non méthode K et si non valeur declaré ou par défaut
        /// </summary>
        [RentaRo_Property( Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1" )]
        public RT2012.Extensions.Enums.RT_Valeur_Declaree_Defaut Statut_GUE_Pivot_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.Statut_GUE_Pivot;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.Statut_GUE_Pivot=value;
            }
        }

        /// <summary>
        /// Valeur pivot déclarée de la performance des machines en refroidissement
        /// </summary>
        [RentaRo_Property( Title = "Valeur pivot déclarée de la performance des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Value = "0" )]
        public double Val_GUE_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.Val_GUE;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.Val_GUE=value;
            }
        }

        /// <summary>
        /// Statut de la valeur pivot auxiliaire en refroidissement
        /// </summary>
        [RentaRo_Property( Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value = "1" )]
        public RT2012.Extensions.Enums.RT_Valeur_Declaree_Defaut Statut_Paux_Pivot_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.Statut_Paux_Pivot;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.Statut_Paux_Pivot=value;
            }
        }

        /// <summary>
        /// Valeur déclarée Paux_pc
        /// </summary>
        [RentaRo_Property( Title = "Valeur pivot déclarée de la puissance d'auxiliaire des machines lorsqu’il n’y a pas de performance certifiée ou justifiée.", Min = "0", Value = "0", Unit = "kW" )]
        public double Val_Paux_pc_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.Val_Paux_pc;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.Val_Paux_pc=value;
            }
        }

        /// <summary>
        /// Valeur déclarée Pabs
        /// </summary>
        [RentaRo_Property( Title = "Valeur pivot déclarée de la puissance absorbée  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Value = "0", Unit = "kW" )]
        public double Val_Pabs_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.Val_Pabs;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.Val_Pabs=value;
            }
        }

        #region Propriétés post-résolution de contrainte Fr

        #region limites de fonctionnement

        /// <summary>
        /// le type d'arrêt de la machine dû aux limites de température (à QF max)
        /// </summary>
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property( Title = "Arrêt de la machine dû aux limites des températures des sources en refroidissement", Value = "0" )]
        public E_Lim_T Lim_Theta_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.Lim_Theta;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.Lim_Theta=value;
            }
        }

        /// <summary>
        /// Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner.
        /// </summary>
        [RentaRo_Property(Title = "Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner en refroidissement", Value = "0", Unit = "°C", Min="0")]
        public double Theta_Max_Am
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.Theta_Max_Am;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.Theta_Max_Am=value;
            }
        }

        /// <summary>
        /// Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner
        /// </summary>
        [RentaRo_Property( Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner refroidissement", Value = "0", Unit = "°C" )]
        public double Theta_Min_Av
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.Theta_Min_Av;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.Theta_Min_Av=value;
            }
        }



        [System.Xml.Serialization.XmlIgnore]
        public RT_Id_Fl_Amont Id_Fl_Amont_Fr
        {
            get
            {
                // The getter is read-only and marked XmlIgnore, so it is not saved. It reads
                // Id_Fl_Amont from m_Generateur_Thermo_Refroidissement.
                return m_Generateur_Thermo_Refroidissement.Id_Fl_Amont;
            }
        }

        #endregion


        #region fonctionnement à charge réelle

        /// <summary>
        /// Valeurs déclarées et par défaut
        /// </summary>
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [RentaRo_Property( Title = "Valeurs déclarées et par défaut", Value = "1" )]
        public RT2012.Extensions.Enums.RT_Valeur_Declaree_Defaut Statut_Bruleur_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.Statut_Bruleur;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.Statut_Bruleur=value;
            }
        }

        /// <summary>
        /// Le mode de fonctionnement du brûleur en refroidissement
        /// </summary>
        [RentaRo_Property( Title = "Le mode de fonctionnement du brûleur en refroidissement", Value = "1" )]
        public E_Fonctionnement_Bruleur Fonctionnement_Bruleur_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.Fonctionnement_Bruleur;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.Fonctionnement_Bruleur=value;
            }
        }

        /// <summary>
        /// Statut autres données
        /// </summary>
        [RentaRo_Property( Title = "Statut autres données", Value = "0" )]
        public RT2012.Entree.E_Valeur_Certifie_Justifiee_Defaut Statut_Autres_Donnees_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.Statut_Autres_Donnees;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.Statut_Autres_Donnees=value;
            }
        }

        /// <summary>
        /// Taux minimal de charge en fonctionnement continu en refroidissement
        /// </summary>
        [RentaRo_Property( Title = "Taux minimal de charge en fonctionnement continu en refroidissement", Min = "0", Max = "1", Value = "0" )]
        public double LRcontmin_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.LRcontmin;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.LRcontmin=value;
            }
        }

        /// <summary>
        /// correction de performance en fonction de la charge à LRcontmin en refroidissement
        /// A partir de la valeur de CCP on obtient CCP selon le bareme ci dessous avec
        /// 0 : (*Y;*Y/RdtMax);(Y; Rdt(Lr))
        /// 1 : (*RdtMax/Y;RdtMax);(Y; Rdt(Lr))
        /// 2 : (0;0)-(LRcontmin; Rdt(Lr))-(Y; Rdt(Lr))
        /// </summary>
        [RentaRo_Property( Title = "Correction performance en fonction de la charge à LRcontmin en refroidissement", Min = "0", Max = "2", Value = "0" )]
        public double CCP_LRcontmin_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.CCP_LRcontmin;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.CCP_LRcontmin=value;
            }
        }

        /// <summary>
        /// Puissances d’auxiliaires à charge nulle en refroidissement
        /// </summary>
        [RentaRo_Property( Title = "Puissances d’auxiliaires à charge nulle en refroidissement", Min = "0", Value = "0" )]
        public double Paux0_Fr
        {
            get
            {
                // This is the cooling counterpart of Paux0_Ch and is stored in the cooling model's
                // Paux0.
                return m_Generateur_Thermo_Refroidissement.Paux0;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.Paux0=value;
            }
        }


        /// <summary>
        /// Typologie du système d'émission en refroidissement
        /// </summary>
        [RentaRo_Property( Title = "Typologies du système d'émission en refroidissement", Value = "1" )]
        public E_Emetteur Typo_Emetteur_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.Typo_Emetteur;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.Typo_Emetteur=value;
            }
        }

        #endregion

        #region performance de combustion en froid

        /// <summary>
        /// Rendement sur PCI de combustion du gaz en refroidissement
        /// </summary>
        [RentaRo_Group("Performance de combustion en froid")]
        [RentaRo_Property( Title = "Rendement sur PCI de combustion du gaz en refroidissement (en %)", Min = "0", Max = "150", Value = "0" )]
        public double Rdt_Comp_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.Rdt_Comp;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.Rdt_Comp=value;
            }
        }

        /// <summary>
        /// Pertes de la machine durant les phases arrêt en refroidissement pour 40°C d'écart
        /// </summary>
        [RentaRo_Property( Title = "Pertes de la machine durant les phases arrêt en refroidissement pour 40°C d'écart", Min = "0", Value = "0", Unit = "W" )]
        public double Pertes_Fr
        {
            get
            {
                // The public name is Pertes_Fr, but the value is stored in the cooling model's
                // Pertes_40deg, the same field that Pertes_40deg_Ch uses on the heating side.
                return m_Generateur_Thermo_Refroidissement.Pertes_40deg;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.Pertes_40deg=value;
            }
        }

        #endregion

        #endregion
        #endregion

        [System.Xml.Serialization.XmlIgnore]
        internal RT_Data_Generateur_Thermodynamique_Gaz_NonReversible Generateur_Thermo_Chauffage
        {
            get
            {
                // This returns the live heating model, not a copy. Changes made through it show
                // through every heating property of this object.
                return m_Generateur_Thermo_Chauffage;
            }
        }

        [System.Xml.Serialization.XmlIgnore]
        internal RT_Data_Generateur_Thermodynamique_Gaz_NonReversible Generateur_Thermo_Refroidissement
        {
            get
            {
                // This returns the live cooling model. Changes made through it show through every
                // cooling property.
                return m_Generateur_Thermo_Refroidissement;
            }
        }

        #endregion

        #region champs persistants

        /// <summary>
        /// These fields have no XML attributes, but XmlSerializer skips private fields, so the
        /// models are only saved through the public pass-through and DTO properties.
        /// </summary>
        RT_Data_Generateur_Thermodynamique_Gaz_NonReversible m_Generateur_Thermo_Chauffage;
        RT_Data_Generateur_Thermodynamique_Gaz_NonReversible m_Generateur_Thermo_Refroidissement;

        #endregion
        /// <summary>
        /// constructeur - configuouration initiale
        /// </summary>
        public RT_Data_Generateur_Thermodynamique_Gaz_Reversible()
        {
            // Both one-way models must exist before any property is used, because every heating
            // and cooling property reads or writes through them. XmlSerializer calls this
            // constructor before it assigns any element, so the Sys_Thermo setter and the *_DTO
            // setters can reach these objects during load.
            m_Generateur_Thermo_Chauffage = new RT_Data_Generateur_Thermodynamique_Gaz_NonReversible();
            // The mode is fixed here and no property exposes a setter for it, so this object
            // always has one heating model and one cooling model.
            m_Generateur_Thermo_Chauffage.Id_FouGen_Mod = E_Id_FouGen_Mode7.Chauffage;
            m_Generateur_Thermo_Refroidissement = new RT_Data_Generateur_Thermodynamique_Gaz_NonReversible();
            m_Generateur_Thermo_Refroidissement.Id_FouGen_Mod = E_Id_FouGen_Mode7.Refroidissement;
        }

        /// <summary>
        /// destructeur
        /// </summary>
        ~RT_Data_Generateur_Thermodynamique_Gaz_Reversible()
        {
            // This finalizer only clears the references. It releases nothing else.
            m_Generateur_Thermo_Chauffage = null;
            m_Generateur_Thermo_Refroidissement = null;
        }
    }
}
