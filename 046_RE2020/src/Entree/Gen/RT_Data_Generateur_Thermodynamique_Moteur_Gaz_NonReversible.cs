namespace RE2020.Entree.Gen
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.Serialization;
    using System.Xml.Serialization;
    using RentaRo;
    using System.ComponentModel;
    #region /***** Class Documentation *****/
    /// <summary>
    /// Configuration du générateur thermodynamique à moteur gaz (compression mécanique)
    /// </summary>
    ///
    #endregion
    [DataContract, KnownType(typeof(RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible)), XmlRoot("Generateur_Thermodynamique_Moteur_Gaz_NonReversible")]
    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RE2020.Entree.Gen.RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible")]
    public class RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible : RT_Data_Generateur_Thermodynamique
    {
        /***** Protected Variables *****/
        #region /***** Protected Variables Decalarations *****/ 
        /// <summary> Identification par défaut etat courant </summary>
        /// <summary> Numéro d'ordre du générateur </summary>
        protected Int32 m_Rdim;
        /// <summary> Identification par défaut etat courant </summary>
        /// <summary> Identifiant du poste du generateur </summary>
        protected E_Id_FouGen_Mod6 m_Id_FouGen_Mod;
        #endregion

        /***** Private Variables *****/
        #region /***** Private Variables Decalarations *****/
        /// <summary> Identification par défaut etat courant </summary>
        /// <summary> Catégorie du générateur </summary>
        private E_Generateur m_Cat_Gen;
        /// <summary> Identification par défaut etat courant </summary>
        /// <summary> Identifiant de la source amont du générateur </summary>
        private Int32 m_Id_Source_Amont;
        /// <summary> Identification par défaut etat courant </summary>
        /// <summary> Priorité en terme de choix de machine en chauffage </summary>
        private Int32 m_Idpriorite_Ch;
        /// <summary> Identification par défaut etat courant </summary>
        /// <summary> Priorité en terme de choix de machine en refroidissement </summary>
        private Int32 m_Idpriorite_Fr;
        #endregion ;
        /// <summary> Identification par défaut etat courant </summary>
        /// <summary> Type de machines en chauffage </summary>
        private E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage m_Sys_Thermo_MG_Ch;
        /// <summary> Identification par défaut etat courant </summary>
        /// <summary> Type de machines en refroidissement </summary>
        private E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement m_Sys_Thermo_MG_Fr;
        /// <summary> Identification par défaut etat courant </summary>
        /// <summary> Type de combustible gaz si la paramétrage machine est machine gaz co-combustible ou BioGaz</summary>
        private E_Combustible_Gaz m_Combustible_Gaz;
        /// <summary> Identification par défaut etat courant </summary>
        /// <summary> Température aval source chaude </summary>
        private E_Temperatures_Aval_Air_Exterieur_Eau_Ch m_Theta_Aval_Air_Exterieur_Eau_Ch;
        /// <summary> Identification par défaut etat courant </summary>
        /// <summary> Température amont source chaude </summary>
        private E_Temperatures_Amont_Air_Exterieur_Eau_Ch m_Theta_Amont_Air_Exterieur_Eau_Ch;
        /// <summary> Identification par défaut etat courant </summary>
        /// <summary> Température aval source chaude </summary>
        private E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Ch m_Theta_Aval_Air_Exterieur_Air_Recycle_Ch;
        /// <summary> Identification par défaut etat courant </summary>
        /// <summary> Température amont source chaude </summary>
        private E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Ch m_Theta_Amont_Air_Exterieur_Air_Recycle_Ch;
        /// <summary> Identification par défaut etat courant </summary>
        /// <summary> Température amont source froide </summary>
        private E_Temperatures_Amont_Refroidisseur_Air_Exterieur_Eau_Fr m_Theta_Amont_Refroidisseur_Air_Exterieur_Eau_Fr;
        /// <summary> Identification par défaut etat courant </summary>
        /// <summary> Température aval source froide </summary>
        private E_Temperatures_Aval_Refroidisseur_Air_Exterieur_Eau_Fr m_Theta_Aval_Refroidisseur_Air_Exterieur_Eau_Fr;
        /// <summary> Identification par défaut etat courant </summary>
        /// <summary> Température aval source froide </summary>
        private E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Refr m_Theta_Aval_Air_Exterieur_Air_Recycle_Refr;
        /// <summary> Identification par défaut etat courant </summary>
        /// <summary> Température amont source froide </summary>
        private E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Refr m_Theta_Amont_Air_Exterieur_Air_Recycle_Refr;
        /// <summary> Identification par défaut etat courant </summary>
        /// <summary> Statut des données concernant l'existances des valeurs de performance certifiées ou mesurées </summary>
        private E_Existe_Valeur_Certifiee m_Statut_Donnee_PC;



        /// <summary> Identification etat courant </summary>
        /// <summary> tableau des performances (en %) declarée/certifiée de la machine </summary>
        private double[,] m_Performance;
        /// <summary> Identification etat courant </summary>
        /// <summary> tableau des statuts de compliance des valeurs saisies de GUE </summary>
        private double[,] m_Statut;
        /// <summary> Identification etat courant </summary>
        /// <summary> tableau de la puissance absorbée en gaz à pleine charge, en kW </summary>
        private double[,] m_Pabs;
        /// <summary> Identification etat courant </summary>
        /// <summary> tableau de la puissance électrique d’auxiliaires des unités extérieures absorbée à pleine charge, en kW </summary>
        private double[,] m_Paux_uext;
        /// <summary> Identification etat courant </summary>
        /// <summary> statut de la valeur pivot de GUE </summary>
        private RT_Valeur_Declaree_Defaut m_Statut_Val_GUE_Pivot;
        /// <summary> Identification etat courant </summary>
        /// <summary> valeur pivot de GUE, en % </summary>
        private double m_Val_GUE_Pivot;
        /// <summary> Identification etat courant </summary>
        /// <summary> valeur pivot de Pabs, en kW </summary>
        private double m_Val_Pabs_Pivot;
        /// <summary> Identification etat courant </summary>
        /// <summary> statut de la valeur pivot de Paux, utilisateur ou par défaut </summary>
        private RT_Valeur_Declaree_Defaut m_Statut_Val_Paux_uext_Pivot;
        /// <summary> Identification etat courant </summary>
        /// <summary> valeur pivot de Paux_uext_Val_Pivot, en kW </summary>
        private double m_Val_Paux_uext_Pivot;
        /// <summary> Identification etat courant </summary>
        /// <summary> Statut de la valeur de puissance absorbée des unités intérieures </summary>
        private RT_Valeur_Declaree_Defaut m_Statut_Paux_uint;
        /// <summary> Identification etat courant </summary>
        /// <summary> Valeur déclarèe de la puissance absorbée des unités intérieures </summary>        
        private double m_Paux_uint;

        #region ++++++++ Température de fonctionnement ++++++++

        /// <summary> ++++++++ Température de fonctionnement ++++++++ </summary>
        /// <summary> Réglemetation concernant la température de fonctionnement </summary>
        private E_Lim_T m_Lim_Theta;
        /// <summary> Température maximale aval au delà de laquelle la machine ne peut plus fonctionner </summary>
        private double m_Theta_Max_Av;
        /// <summary> Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner </summary>
        private double m_Theta_Min_Am;
        /// <summary> Température maximale amont au dessus de laquelle la machine ne peut plus fonctionner </summary>
        private double m_Theta_Max_Am;
        /// <summary> Température minimale aval en-dessous de laquelle la machine ne peut plus fonctionner </summary>
        private double m_Theta_Min_Av;

        #endregion ++++++++ Température de fonctionnement ++++++++

        #region ++++++++ Fonctionnement en charge réelle ++++++++

        /// <summary> Identification de l'etat standard par défaut 
        /// Type de fonctionnement du moteur </summary>
        private E_Fonctionnement_Moteur m_Fonct_Moteur;
        /// <summary> Identification etat courant
        /// Utilisateur ou par défaut </summary>
        private E_Valeur_Certifie_Justifiee_Defaut m_Statut_CP;
        /// <summary> Prop 774 : Taux minimal de charge en fonctionnement continu </summary>
        private double m_LRcontmin;
        /// <summary> Prop 775 + 777 : Correction performance en fonction de la charge à LRcontmin </summary>
        private double m_CCP_LRcontmin;
        /// <summary> Prop 779 + 781 : Statut de la puissance d'auxiliaires à charge nulle </summary>
        private RT_Valeur_Declaree_Defaut m_Statut_Paux0;
        /// <summary> Identification de l'etat standard par défaut 
        /// Type du système d'émission </summary>
        private E_Emetteur m_Typo_Emetteur;
        /// <summary> Puissance d'auxiliaires à charge nulle </summary>
        private double m_Paux0;

        #endregion ++++++++ Fonctionnement en charge réelle ++++++++     
        #region /***** Constructors ****/

        /// <summary>
        /// Default constructors of the class
        /// </summary>
        public RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible()
        { ; }

        ~RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible()
        { ; }

        #endregion /***** Constructors *****/

        #region /***** Properties *****/

        #region +++++ Renvoie la position des valeur pivot +++++
        /// <summary>
        /// Prop 400,405 + 406,407 : Retourne la position des valeurs pivot en fonction des températures amonts / avals 
        /// </summary>
        [XmlIgnore]
        public PointPivot PositionValeurPivot
        {
            // Recomputed on every read and never serialized: it has XmlIgnore and no DataMember.
            // The service mode is checked first and the machine type second, so a valid machine
            // type still throws when Id_FouGen_Mod is neither Ch nor Fr.
            get
            {
                // A new PointPivot is built on each read, so a caller can change the returned
                // object without affecting later reads.
                PointPivot oPointPivot = new PointPivot();
                // Both grids stay null until a branch assigns them. Every branch that does not
                // throw assigns both, so the indexing at the end only runs with both arrays set.
                double[] vTheta_am = null;
                double[] vTheta_av = null;
                // Priorité chauffage
                if (this.Id_FouGen_Mod == E_Id_FouGen_Mod6.Chauffage)
                {
                    // In heating only Sys_Thermo_MG_Ch is read; Sys_Thermo_MG_Fr has no effect on
                    // the result.
                    switch (m_Sys_Thermo_MG_Ch)
                    {
                        case E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage.GHP_air_exterieur_eau:
                            // Extraire les conditions possibles en chauffage empruntées par l’installation
                            vTheta_am = new double[5] { -15d, -7d, 2d, 7d, 20d };
                            // The pivot uses zero-based indexes into these grids. With PosAval = 1
                            // and PosAmont = 3 it gives 32.5 °C aval and 7 °C amont.
                            vTheta_av = new double[5] { 23.5d, 32.5d, 42.5d, 51d, 60d };
                            // Position des valeurs pivot en position 1 de la plage des source aval et 3 de la source amont.
                            oPointPivot.PosAval = 1;
                            // Positions are zero-based indexes, not ranks. Position 3 is the
                            // fourth entry, 7 °C, not the third entry.
                            oPointPivot.PosAmont = 3;
                            break;
                        case E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage.GHP_air_exterieur_air_recycle:
                            // Extraire les conditions possibles en chauffage empruntées par l’installation
                            vTheta_am = new double[5] { -15d, -7d, 2d, 7d, 20d };
                            // The amont grid matches the air / water heating case; only the aval
                            // grid differs. PosAval = 3 picks 20 °C aval and PosAmont = 3 picks 7
                            // °C amont.
                            vTheta_av = new double[5] { 5d, 10d, 15d, 20d, 25d };
                            // Position des valeurs pivot en position 3 de la plage des source aval et 3 de la source amont.
                            oPointPivot.PosAval = 3;
                            // For this machine type the aval index is 3 rather than 1, so the aval
                            // pivot is the fourth grid entry.
                            oPointPivot.PosAmont = 3;
                            break;
                        default:
                            // An unhandled heating machine type throws instead of returning a
                            // default point. The exception carries this object and a field name so
                            // the caller can point at the input to fill.
                            throw new InputDataException("Impossible de retourner la position de la valeur pivot : le type de machine n'a pas été spécifié. Remplir le champ Sys_Thermo_Abso_Ch.", this, "Sys_Thermo_Abso_Ch");
                    }
                }
                // Priorité Froid
                else if (this.Id_FouGen_Mod == E_Id_FouGen_Mod6.Refroidissement)
                {
                    // In cooling only Sys_Thermo_MG_Fr is read; Sys_Thermo_MG_Ch has no effect on
                    // the result.
                    switch (m_Sys_Thermo_MG_Fr)
                    {
                        case E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement.Refroidisseurs_air_exterieur_eau:
                            // Extraire les conditions possibles en refroidissement empruntées par l’installation
                            vTheta_am = new double[5] { 5d, 15d, 25d, 35d, 45d };
                            // PosAval = 1 picks 9.5 °C aval and PosAmont = 3 picks 35 °C amont.
                            vTheta_av = new double[5] { 4d, 9.5d, 15d, 20.5d, 26d };
                            // Position des valeurs pivot en position 1 de la plage des source aval et 3 de la source amont.
                            oPointPivot.PosAval = 1;
                            oPointPivot.PosAmont = 3;
                            break;
                        case E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement.Refroidisseurs_air_exterieur_air_recycle:
                            // Extraire les conditions possibles en refroidissement empruntées par l’installation
                            vTheta_am = new double[5] { 5d, 15d, 25d, 35d, 45d };
                            // This aval grid has only four entries, so PosAval must stay between 0
                            // and 3 here. With PosAval = 1 and PosAmont = 3 the pivot is 27 °C
                            // aval and 35 °C amont.
                            vTheta_av = new double[4] { 22d, 27d, 32d, 37d };
                            // Position des valeurs pivot en position 1 de la plage des source aval et 3 de la source amont.
                            oPointPivot.PosAval = 1;
                            oPointPivot.PosAmont = 3;
                            break;
                        default:
                            // An unhandled cooling machine type throws, as in heating, and names
                            // the field to fill.
                            throw new InputDataException("Impossible de retourner la position de la valeur pivot : le type de machine n'a pas été spécifié. Remplir le champ Sys_Thermo_Abso_Fr.", this, "Sys_Thermo_Abso_Fr");
                    }
                }
                else
                {
                    // Any service value other than Ch or Fr ends here. No pivot exists for such a
                    // generator and every read of this property throws.
                    throw new InputDataException("Impossible de retourner la position de la valeur pivot : le poste de la machine n'est spécifié. Remplir le champ Id_FouGen_Mod.", this, "Id_FouGen_Mod");
                }

                // Retourner les températures
                oPointPivot.ThetaAval = vTheta_av[oPointPivot.PosAval];
                // Each position must be smaller than its grid's length, otherwise indexing throws
                // IndexOutOfRangeException. Grid sizes and positions must change together.
                oPointPivot.ThetaAmont = vTheta_am[oPointPivot.PosAmont];
                // Retourner les positions des températures
                return oPointPivot;
            }
        }
        #endregion
        /// <summary>
        /// Identification par défaut etat courant 
        /// Type des services autorisés pour un générateur themodynamique
        /// </summary>		
        [DataMember()]
        [RentaRo_Group("Mode de fonctionnement")]
        [RentaRo_Property(Title = "Type des services autorisés pour un générateur themodynamique", Value = "1")]
        public E_Id_FouGen_Mod6 Id_FouGen_Mod
        {
            get
            {
                // PositionValeurPivot reads this value. Only Ch and Fr let that property return a
                // point.
                return m_Id_FouGen_Mod;
            }
            set
            {
                // Changing the service changes which machine type and grids PositionValeurPivot
                // uses, or makes it throw.
                m_Id_FouGen_Mod = value;
            }
        }

        
        /// <summary>
        /// Identification par défaut etat courant 
        /// Priorité en terme de choix de machine en chauffage.
        /// </summary>
		[DataMember()]
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Value = "1", Min = "1" )]
        public Int32 Idpriorite_Ch
        {
            get
            {
                // The Min of 1 is only metadata; the setter stores any integer as given.
                return m_Idpriorite_Ch;
            }
            set
            {
                m_Idpriorite_Ch = value;
            }
        }


		/// <summary>
        /// Identification par défaut etat courant 
        /// Priorité en terme de choix de machine en refreoidssement.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Indice de priorité en refroidissement", Value = "1", Min = "1" )]
        public Int32 Idpriorite_Fr
        {
            get
            {
                return m_Idpriorite_Fr;
            }
            set
            {
                m_Idpriorite_Fr = value;
            }
        }


		/// <summary>
        /// Identification etat courant : Catégorie du générateur .
        /// </summary>		
        [XmlIgnore]
        public E_Generateur Cat_Gen 
        {
            // Neither XmlSerializer nor DataContractSerializer carries this value: it has
            // XmlIgnore and no DataMember. It must be set again after loading.
            get { return m_Cat_Gen; }
            // The internal setter means only code in this assembly can assign the category.
            internal set { m_Cat_Gen = value; }
        }
		
       

        
        /// <summary>
        /// Identification par défaut etat courant 
        /// Numéro d'ordre du générateur.
        /// </summary>		
		[DataMember()]
        [RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1" )]
        public override Int32 Rdim
        {
            get
            {
                // The Min of 1 is display metadata only; the setter does not check the value.
                return m_Rdim;
            }
            set
            {
                m_Rdim = value;
            }
        }
		
        /// <summary>
        /// Identification par défaut etat courant 
        /// Type de machine en chauffage
        /// </summary>		
        [DataMember()]
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement chauffage", Value = "1" )]
        public E_Systeme_Thermodynamique_Moteur_Gaz_Chauffage Sys_Thermo_MG_Ch 
        {
            // Read by PositionValeurPivot only when Id_FouGen_Mod is Ch.
            get { return m_Sys_Thermo_MG_Ch ; }
            set { m_Sys_Thermo_MG_Ch = value; }
        }
		
       
        /// <summary>
        /// Identification par défaut etat courant 
        /// Type de machine en refroidissement
        /// </summary>
		[DataMember()]
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement Refroidissement", Value = "1")]
        public E_Systeme_Thermodynamique_Moteur_Gaz_Refroidissement Sys_Thermo_MG_Fr
        {
            get
            {
                // Read by PositionValeurPivot only when Id_FouGen_Mod is Fr.
                return m_Sys_Thermo_MG_Fr;
            }
            set
            {
                m_Sys_Thermo_MG_Fr = value;
            }
        }

        /// <summary>
        /// Identification par défaut etat courant 
        /// Type flux via IdSource_Amont .
        /// </summary>		
        [DataMember()]
        [RentaRo_Link(Title ="Identifiant de la source amont", Link = "projet/generation/source_amont")]
        public override Int32 Id_Source_Amont
        {
            // Stored as given. Id_Fl_Amont below does not derive its result from this identifier.
            get { return m_Id_Source_Amont; }
            set { m_Id_Source_Amont = value; }
        }
        /// <summary>
        /// Identification par défaut etat courant 
        /// Type de combustible gaz
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Type de combustible gaz", Value ="0" )]
        public E_Combustible_Gaz Combustible_Gaz
        {
            get { return m_Combustible_Gaz; }
            set { m_Combustible_Gaz = value; }
        }

        /// <summary>
        /// Statut des données concernant l'existances des valeurs de performance certifiées ou mesurées
        /// </summary>
        [DataMember()]
        [RentaRo_Group("Performances à pleine charge")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées", Value ="1" )]
        public E_Existe_Valeur_Certifiee Statut_Donnee_PC
        {
            get { return m_Statut_Donnee_PC; }
            set { m_Statut_Donnee_PC = value; }
        }

        /// <summary>
        /// Identification de l'etat standard par défaut 
        /// Température amont source chaude pour le choix des performances des machines
        /// </summary>		
        [DataMember()]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / eau en fonctionnement chauffage", Value = "1" )]
        public E_Temperatures_Amont_Air_Exterieur_Eau_Ch Theta_Amont_Air_Exterieur_Eau_Ch
        {
            // Stored only. PositionValeurPivot uses its own fixed temperature grids and does not
            // read this selection.
            get { return m_Theta_Amont_Air_Exterieur_Eau_Ch; }
            set { m_Theta_Amont_Air_Exterieur_Eau_Ch = value; }
        }

        /// <summary>
        /// Identification de l'etat standard par défaut 
        /// Température aval source chaude pour le choix des performances des machines
        /// </summary>		
        [DataMember()]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / eau en fonctionnement chauffage", Value = "1" )]
        public E_Temperatures_Aval_Air_Exterieur_Eau_Ch Theta_Aval_Air_Exterieur_Eau_Ch
        {
            get { return m_Theta_Aval_Air_Exterieur_Eau_Ch; }
            set { m_Theta_Aval_Air_Exterieur_Eau_Ch = value; }
        }




        /// <summary>
        /// Identification de l'etat standard par défaut 
        /// Température amont source chaude pour le choix des performances des machines
        /// </summary>		
        [DataMember()]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / air recyclé en fonctionnement chauffage", Value = "1" )]
        public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Ch Theta_Amont_Air_Exterieur_Air_Recycle_Ch
        {
            get { return m_Theta_Amont_Air_Exterieur_Air_Recycle_Ch; }
            set { m_Theta_Amont_Air_Exterieur_Air_Recycle_Ch = value; }
        }

        /// <summary>
        /// Identification de l'etat standard par défaut 
        /// Température aval source chaude pour le choix des performances des machines
        /// </summary>		
        [DataMember()]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / air recyclé en fonctionnement chauffage", Value = "1" )]
        public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Ch Theta_Aval_Air_Exterieur_Air_Recycle_Ch
        {
            get { return m_Theta_Aval_Air_Exterieur_Air_Recycle_Ch; }
            set { m_Theta_Aval_Air_Exterieur_Air_Recycle_Ch = value; }
        }


        /// <summary>
        /// Identification de l'etat standard par défaut 
        /// Température amont source froide pour le choix des performances des machines
        /// </summary>		
        [DataMember()]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur / eau en fonctionnement refroidissement", Value = "1" )]
        public E_Temperatures_Amont_Refroidisseur_Air_Exterieur_Eau_Fr Theta_Amont_Air_Exterieur_Eau_Fr
        {
            // The public name differs from its backing field. XML element names follow the
            // property name, so renaming the property changes the serialized form.
            get { return m_Theta_Amont_Refroidisseur_Air_Exterieur_Eau_Fr; }
            set { m_Theta_Amont_Refroidisseur_Air_Exterieur_Eau_Fr = value; }
        }

        /// <summary>
        /// Identification de l'etat standard par défaut 
        /// Température aval source froide pour le choix des performances des machines
        /// </summary>		
        [DataMember()]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur / eau en fonctionnement refroidissement", Value = "1" )]
        public E_Temperatures_Aval_Refroidisseur_Air_Exterieur_Eau_Fr Theta_Aval_Air_Exterieur_Eau_Fr
        {
            get { return m_Theta_Aval_Refroidisseur_Air_Exterieur_Eau_Fr; }
            set { m_Theta_Aval_Refroidisseur_Air_Exterieur_Eau_Fr = value; }
        }


        /// <summary>
        /// Identification de l'etat standard par défaut 
        /// Température amont source froide pour le choix des performances des machines
        /// </summary>		
        [DataMember()]
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine air extérieur/ air recyclé en fonctionnement refroidissement", Value = "1" )]
        public E_Temperatures_Amont_Air_Exterieur_Air_Recycle_Refr Theta_Amont_Air_Exterieur_Air_Recycle_Fr
        {
            get { return m_Theta_Amont_Air_Exterieur_Air_Recycle_Refr; }
            set { m_Theta_Amont_Air_Exterieur_Air_Recycle_Refr = value; }
        }

        /// <summary>
        /// Identification de l'etat standard par défaut 
        /// Température aval source froide pour le choix des performances des machines
        /// </summary>		
        [DataMember()]
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine air extérieur/ air recyclé en fonctionnement refroidissement", Value = "1" )]
        public E_Temperatures_Aval_Air_Exterieur_Air_Recycle_Refr Theta_Aval_Air_Exterieur_Air_Recycle_Fr
        {
            get { return m_Theta_Aval_Air_Exterieur_Air_Recycle_Refr; }
            set { m_Theta_Aval_Air_Exterieur_Air_Recycle_Refr = value; }
        }

        /// <summary>
        /// Identification etat courant .
        /// matrice des performances (en GUE ou EER) declarée/certifiée de la machine en pleine charge (Prop 589).
        /// </summary>		
        [XmlIgnore]
        [DataMember()]
        [RentaRo_Property(Title = "Matrice des performances (GUE ou EER)", Value = "0", Min = "0")]
        [RentaRo_Matrix( IsColored = true)]
        public double[,] Performance
        {
            // Returns the stored array itself, not a copy. Edits to the returned matrix change
            // this object.
            get
            {
                return m_Performance;
            }
            set
            {
                // DataContractSerializer reads and writes this property directly. XmlSerializer
                // skips it because of XmlIgnore and goes through Performance_DTO, since it cannot
                // handle a double[,].
                m_Performance = value;
            }
        }

        /// <summary>
        /// Identification etat courant .
        /// matrice des performances (en GUE ou EER) declarée/certifiée de la machine en pleine charge (Prop 589).
        /// Version DTO
        /// </summary>	
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]

        [XmlElement("Performance")]
        public string Performance_DTO
        {
            get
            {
                // Converts the whole current matrix to text on each read, under the XML element
                // name Performance. A fresh Outils_Data is created per call.
                return new Outils_Data().ConvertDouble2DArrayToString(this.Performance);
            }
            set
            {
                // The parsed string replaces the whole matrix. No cell-by-cell merge with an
                // existing matrix is done.
                this.Performance = new Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }

        /// <summary>
        /// Identification etat courant .
        /// Matrice des indicateurs de certification ou de justification.
        /// </summary>		
        [XmlIgnore]
        [DataMember()]
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2).", Value = "0", Min = "0", Max = "2")]
        [RentaRo_Matrix( IsColored = true)]
        public double[,] Statut_COR
        {
            get
            {
                // Cells hold 1 for certified and 2 for justified values, within the metadata range
                // 0 to 2. The backing field is m_Statut, not m_Statut_COR.
                return m_Statut;
            }
            set
            {
                m_Statut = value;
            }
        }
        /// <summary>
        /// Identification etat courant .
        /// Matrice des indicateurs de certification ou de justification.
        /// Version DTO
        /// </summary>	
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]

        [XmlElement("Statut_COR")]
        public string Statut_COR_DTO
        {
            get
            {
                // XML form of Statut_COR under element name Statut_COR. It is not a DataMember, so
                // DataContract output carries only the matrix property.
                return new Outils_Data().ConvertDouble2DArrayToString(this.Statut_COR);
            }
            set
            {
                // The setter assigns the whole parsed matrix through Statut_COR.
                this.Statut_COR = new Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }


        /// <summary>
        /// Identification etat courant .
        /// matrice de la puissance absorbée en gaz à pleine charge, en kW.
        /// </summary>		
        [XmlIgnore]
        [DataMember()]
        [RentaRo_Property( Title = "Matrice des puissances absorbées en gaz à pleine charge",Unit="kW", Value = "0", Min = "0")]
        [RentaRo_Matrix( IsColored = true)]
        public double[,] Pabs
        {
            get
            {
                // Returns the stored array reference. Values are in kW per the metadata.
                return m_Pabs;
            }
            set
            {
                m_Pabs = value;
            }
        }

        /// <summary>
        /// Identification etat courant .
        /// matrice de la puissance absorbée en gaz à pleine charge, en kW.
        /// Version DTO.
        /// </summary>	
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]

        [XmlElement("Pabs")]
        public string Pabs_DTO
        {
            get
            {
                // XML form of Pabs. The matrix itself has XmlIgnore, so this string is the only
                // XML carrier.
                return new Outils_Data().ConvertDouble2DArrayToString(this.Pabs);
            }
            set
            {
                // The parsed string replaces the whole Pabs matrix.
                this.Pabs = new Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }


        /// <summary>
        /// Identification etat courant .
        /// matrice de la puissance électrique d’auxiliaires des unités extérieures absorbée à pleine charge, en kW.
        /// </summary>		
        [XmlIgnore]
        [DataMember()]
        [RentaRo_Property( Title = "Matrice des puissances électriques d’auxiliaires des unités extérieures absorbées à pleine charge" ,Unit = "kW", Value ="0" , Min = "0")]
        [RentaRo_Matrix( IsColored = true)]
        public double[,] Paux_uext
        {
            get
            {
                // Returns the stored array reference. Values are in kW per the metadata.
                return m_Paux_uext;
            }
            set
            {
                m_Paux_uext = value;
            }
        }

        /// <summary>
        /// Identification etat courant .
        /// matrice de la puissance électrique d’auxiliaires des unités extérieures absorbée à pleine charge, en kW.
        /// Version DTO.
        /// </summary>	
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]

        [XmlElement("Paux_uext")]
        public string Paux_uext_DTO
        {
            get
            {
                // XML form of Paux_uext. It is not part of DataContract output.
                return new Outils_Data().ConvertDouble2DArrayToString(this.Paux_uext);
            }
            set
            {
                // The parsed string replaces the whole Paux_uext matrix.
                this.Paux_uext = new Outils_Data().ConvertStringToDouble2DArray(value);
            }
        }
        
        /// <summary>
        /// Identification etat courant .
        /// statut de la valeur pivot de GUE  
        /// </summary>		
        [DataMember()]
        [RentaRo_Property(Title = "Statut de la valeur pivot, 1: valeur déclarée, 2: valeur par défaut", Value ="1" )]
        public RT_Valeur_Declaree_Defaut Statut_Val_GUE_Pivot
        {
            // Per the metadata title, 1 means declared value and 2 means default value.
            get { return m_Statut_Val_GUE_Pivot; }
            set { m_Statut_Val_GUE_Pivot = value; }
        }
		
        /// <summary>
        /// Identification etat courant .
        /// valeur pivot de GUE, en %.
        /// </summary>		
        [DataMember()]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la performance des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
        public double Val_GUE_Pivot
        {
            // Expressed in %, per the field summary.
            get { return m_Val_GUE_Pivot; }
            set { m_Val_GUE_Pivot = value; }
        }
		
        /// <summary>
        /// Identification etat courant .
        /// valeur pivot de Pabs, en kW.(RE2020 201)
        /// </summary>		
        [DataMember()]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée en gaz lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit="kW" ,Value="0", Min="0" )]
        public double Val_Pabs_Pivot
        {
            // Expressed in kW. The metadata Min of 0 is not enforced by the setter.
            get { return m_Val_Pabs_Pivot; }
            set { m_Val_Pabs_Pivot = value; }
        }
		
        /// <summary>
        /// Identification etat courant .
        /// statut de la valeur pivot de Paux, utilisateur ou par défaut
        /// </summary>		
        [DataMember()]
        [RentaRo_Property(Title = "Statut de la valeur pivot de la puissance électrique d'auxiliaires des unités extérieures absorbée, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Val_Paux_uext_Pivot
        {
            // Per the metadata title, 1 means declared value and 2 means default value.
            get { return m_Statut_Val_Paux_uext_Pivot; }
            set { m_Statut_Val_Paux_uext_Pivot = value; }
        }
		
        /// <summary>
        /// Identification etat courant .
        /// valeur pivot de Paux_uext_Val_Pivot, en kW.(RE2020 202).
        /// </summary>		
        [DataMember()]
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance électrique d'auxiliaires des unités extérieures absorbée lorsqu’il n’y a pas de performance certifiée ou justifiée.", Unit="kW" ,Value="0", Min="0")]
        public double Val_Paux_uext_Pivot
        {
            get { return m_Val_Paux_uext_Pivot; }
            set { m_Val_Paux_uext_Pivot = value; }
        }
        /// <summary>
        /// Identification etat courant .
        /// statut de la valeur de Paux_uint, utilisateur ou par défaut
        /// </summary>		
        [DataMember()]
        [RentaRo_Property(Title = "Statut de la saisie de la valeur de la puissance absorbée par les unités intérieures, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
        public RT_Valeur_Declaree_Defaut Statut_Paux_uint
        {
            // Per the metadata title, 1 means declared value and 2 means default value.
            get { return m_Statut_Paux_uint; }
            set { m_Statut_Paux_uint = value; }
        }

        /// <summary>
        /// Identification etat courant .
        /// valeur de Paux_uint, en kW.(RE2020 202)
        /// </summary>		
        [DataMember()]
        [RentaRo_Property(Title = "Valeur déclarée de la puissance absorbée par les unités intérieures lorsqu’il n’y a pas de performance certifiée ou justifiée",Unit="kW", Value="0", Min="0")]
        public double Paux_uint
        {
            get { return m_Paux_uint; }
            set { m_Paux_uint = value; }
        }

        /// <summary>
        /// Identification etat courant .
        /// Type flux via IdSource_Amont .
        /// </summary>		
        [XmlIgnore ]
        public override RT_Id_Fl_Amont Id_Fl_Amont
        {
            // Always returns Air, whatever Id_Source_Amont holds: every machine type of this
            // class draws on outdoor air. It has no setter and is not serialized.
            get { return RT_Id_Fl_Amont.Air; }
        }


        /// <summary>
        /// Identification etat courant .
        /// Température de l'air extérieur à laquelle le labo renvoi la puissance absorbée moteur seul.
        /// </summary>		
        [XmlIgnore]
        public double Theta_am_moteur_seul
        {
            // A fixed -3 °C that is neither stored nor serialized. Changing it affects every
            // instance.
            get { return -3d; }
        }

        /// ++++++++ Température de fonctionnement ++++++++

        /// <summary>
        /// Identification etat courant .
        /// Réglementation concernant la température de fonctionnement
        /// </summary>		
        [DataMember()]
        [RentaRo_Group("Températures limites de fonctionnement")]
        [RentaRo_Property( Title ="Arrêt de la machine dû aux limites des températures des sources", Value = "1")]
        public E_Lim_T Lim_Theta
        {
            // Stored only; no code in this class applies the limits below.
            get { return m_Lim_Theta; }
            set { m_Lim_Theta = value; }
        }

        /// <summary>
        /// Identification etat courant .
        /// Température maximale aval au delà de laquelle la machine ne peut plus fonctionner.
        /// </summary>		
        [DataMember()]
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner",Unit = "°C", Value = "0", Min="0")]
        public double Theta_Max_Av
        {
            // The metadata Min of 0 forbids negative values for this maximum; the setter itself
            // does not check.
            get { return m_Theta_Max_Av; }
            set { m_Theta_Max_Av = value; }
        }

        /// <summary>
        /// Identification etat courant .
        /// Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner.
        /// </summary>		
        [DataMember()]
        [RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner",Unit = "°C", Value = "0")]
        public double Theta_Min_Am
        {
            // No metadata Min is set, so negative values are allowed for this minimum.
            get { return m_Theta_Min_Am; }
            set { m_Theta_Min_Am = value; }
        }

        /// <summary>
        /// Identification etat courant .
        /// Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner.
        /// </summary>		
        [DataMember()]
        [RentaRo_Property(Title = "Température maximale amont en mode froid au dessus de laquelle la machine ne peut plus fonctionner",Unit = "°C", Value = "0", Min="0")]
        public double Theta_Max_Am
        {
            // The metadata Min of 0 applies, as for Theta_Max_Av.
            get { return m_Theta_Max_Am; }
            set { m_Theta_Max_Am = value; }
        }

        /// <summary>
        /// Identification etat courant .
        /// Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner.
        /// </summary>		
        [DataMember()]
        [RentaRo_Property(Title = "Température minimale aval en mode froid en-dessous de laquelle la machine ne peut plus fonctionner",Unit = "°C", Value = "0")]
        public double Theta_Min_Av
        {
            // No metadata Min is set, so negative values are allowed.
            get { return m_Theta_Min_Av; }
            set { m_Theta_Min_Av = value; }
        }



        /// ++++++++ Fonctionnement en charge réelle ++++++++

        /// <summary>
        /// Identification de l'etat standard par défaut 
        /// Type de fonctionnement du moteur
        /// </summary>		
        [DataMember()]
        [RentaRo_Group("Fonctionnement à charge réelle")]
        [RentaRo_Property(Title = "Type de fonctionnement du moteur", Value = "1" )]
        public E_Fonctionnement_Moteur Fonct_Moteur
        {
            get { return m_Fonct_Moteur; }
            set { m_Fonct_Moteur = value; }
        }
       /// <summary>
        /// Identification etat courant .
        /// Utilisateur ou par défaut
        /// </summary>		
        [DataMember()]
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "1" )]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_CP
        {
            get { return m_Statut_CP; }
            set { m_Statut_CP = value; }
        }

        /// <summary>
        /// Identification de l'etat standard par défaut 
        /// Prop 774 : Taux minimal de charge en fonctionnement continu
        /// </summary>		
        [DataMember()]
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
        public double LRcontmin
        {
            // A load ratio between 0 and 1 per the metadata. For example, 0.3 means continuous
            // running down to 30 % load.
            get { return m_LRcontmin; }
            set { m_LRcontmin = value; }
        }

        /// <summary>
        /// Identification de l'etat standard par défaut 
        /// Prop 775+782 : Correction performance en fonction de la charge à LRcontmin
        /// </summary>		
        [DataMember()]
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
        public double CCP_LRcontmin
        {
            // The metadata range is 0 to 2. The setter does not clamp the value.
            get { return m_CCP_LRcontmin; }
            set { m_CCP_LRcontmin = value; }
        }

        /// <summary>
        /// Identification de l'etat standard par défaut 
        /// statut de saisie Prop 779+781 : Puissances d'auxiliaires à charge nulle
        /// </summary>		
        [DataMember()]
        [RentaRo_Property(Title = "Statut de la saisie de la puissance d’auxiliaires à charge nulle en chauffage", Value = "0", Min = "0", Max = "2")]
        public RT_Valeur_Declaree_Defaut Statut_Paux0
        {
            // Unlike the other status properties, the metadata default here is 0, with range 0 to
            // 2.
            get { return m_Statut_Paux0; }
            set { m_Statut_Paux0 = value; }
        }

        /// <summary>
        /// Identification de l'etat standard par défaut 
        /// Prop 779+781 : Puissances d'auxiliaires à charge nulle
        /// </summary>		
        [DataMember()]
        [RentaRo_Property(Title = "Puissances d’auxiliaires à charge nulle",Unit = "kW", Value = "0", Min = "0")]
        public double Paux0
        {
            // Expressed in kW with a metadata Min of 0.
            get { return m_Paux0; }
            set { m_Paux0 = value; }
        }

		/// <summary>
        /// Identification de l'etat standard par défaut 
        /// Type du système d'émission
        /// </summary>	
        [DataMember()]
        [RentaRo_Property(Title = "Typologies du système d'émission", Value = "1")]
        public E_Emetteur Typo_Emetteur
        {
            get { return m_Typo_Emetteur; }
            set { m_Typo_Emetteur = value; }
        }

        #endregion /***** Properties *****/


    }
}
