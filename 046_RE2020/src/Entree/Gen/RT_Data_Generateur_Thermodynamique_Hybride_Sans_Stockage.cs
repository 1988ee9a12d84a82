using System;
using System.Xml.Serialization;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;

using RentaRo;
using RentaRo_Lib;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using System.ComponentModel;


namespace RE2020.Entree.Gen
{
    /// <summary>
    /// Input data for one hybrid generator without storage: a heat pump, either heating-only or a
    /// reversible heating/cooling pair, coupled with a combustion generator. Most public properties
    /// hold no state here and read or write the sub-generators directly. Which sub-generators exist
    /// is fixed in the constructor. The class is exposed to COM through AutoDual and its ProgId,
    /// and serialized both by XmlSerializer under the XmlRoot name and by DataContractSerializer.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [DataContract]
    [KnownType(typeof(RT_Data_Generateur_Thermodynamique_Hybride_Sans_Stockage))]
    [XmlRoot("Generateur_Thermodynamique_Hybride_Sans_Stockage")]
    [ProgId("RE2020.Entree.Gen.RT_Data_Generateur_Thermodynamique_Hybride_Sans_Stockage")]
    public class RT_Data_Generateur_Thermodynamique_Hybride_Sans_Stockage : RT_Data_Generateur, IRT_Data_Generateur_Instantane
    {

        #region Variables Internes

        /// <summary>
        /// Définit le type du générateur thermodynamique hybride sans stockage
        /// </summary>
        private E_Categorie_Generateur_Thermodynamique_Elec_Hybride m_Cat_Thermo_Elec;

        /// <summary>
        /// Nombre d'assemblages thermodynamiques hybrides identiques
        /// </summary>
        protected System.Int32 m_Rdim;

        /// <summary>
        /// Type des services autorisés pour un générateur thermodynamique hybride sans stockage
        /// </summary>
        protected E_Id_FouGen_Mode13 m_Id_FouGen;

        /// <summary>
        /// Permet de distinguer le cas d'un générateur thermodynamique hybride réversible dans lequel fonctionnent
        /// le chauffage et le refroidissement
        /// </summary>
        private RT_Data_Generateur_Thermodynamique_Elec_Autre m_Generateur_Thermo_Reversible;

        /// <summary>
        /// Permet de distinguer le cas d'un générateur thermodynamique hybride non réversible en fonctionnement pour le chauffage
        /// </summary>
        private RT_Data_Generateur_Thermodynamique_Elec_NonReversible m_Generateur_Thermo_Chauffage;

        /// <summary>
        /// Permet de distinguer le cas d'un générateur thermodynamique hybride non réversible en fonctionnement pour le refroidissement
        /// </summary>
        private RT_Data_Generateur_Thermodynamique_Elec_NonReversible m_Generateur_Thermo_Refroidissement;

        /// <summary>
		/// Variable définition d'un générateur à combustion
		/// </summary>
        private RT_Data_Generateur_Combustion m_Generateur_Combustion;


        /// <summary>
        /// Liste de système de chauffage thermodynamique hybride 
        /// </summary>
        private E_Systeme_Thermodynamique_Hybride_Chauffage m_Sys_Thermo_Ch;

        /// <summary>
        /// Liste de système machine thermodynamique reversible pour la saisie de l'utilisateur
        /// </summary>
        private E_Systeme_Thermodynamique_Electrique_Hybride_Reversible m_Sys_Thermo;

        /// <summary>
        /// Nombre d'assemblages thermodynamiques hybrides identiques en mode thermo
        /// </summary>
        protected System.Int32 m_Rdim_Thermo;

        /// <summary>
        /// Type des services autorisés pour un générateur thermodynamique thermo en mode chauffage ou réversible
        /// </summary>
        protected E_Id_FouGen_Mode13 m_Id_FouGen_Thermo;

        /// <summary>
        /// Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées pour le générateur thermodynamique en chauffage
        /// </summary>
        private E_Existe_Valeur_Certifiee m_Statut_Donnee;

        /// <summary>
        /// Valeurs des températures aval pour la machine thermo en chauffage
        /// </summary>
        private E_Temperatures_Aval_Air_Eau_Ch m_Theta_Aval_Air_Eau_Ch;

        /// <summary>
        /// Valeurs des températures amont pour la machine thermo en chauffage
        /// </summary>
        private E_Temperatures_Amont_Air_Eau_Ch m_Theta_Amont_Air_Eau_Ch;

        /// <summary>
        /// Valeurs des températures aval pour la machine thermo en Refroidissement
        /// </summary>
        private E_Temperatures_Aval_Air_Eau_Fr m_Theta_Aval_Air_Eau_Fr;

        /// <summary>
        /// Valeurs des températures amont pour la machine thermo en Refroidissement
        /// </summary>
        private E_Temperatures_Amont_Air_Eau_Fr m_Theta_Amont_Air_Eau_Fr;

        /// <summary>
        /// Matrice des performances de la machine thermodynamique en chauffage, en (COP ou EER)
        /// </summary>
        private Double[,] m_Performance_ch;

        /// <summary>
        /// Matrice des performances de la machine thermodynamique en refroidissement, en (COP ou EER)
        /// </summary>
        private Double[,] m_Performance_fr;

        /// <summary>
        /// Matrice des puissances absorbées de la machine thermo en chauffage à pleine charge
        /// </summary>
        private Double[,] m_Pabs_ch;

        /// <summary>
        /// Matrice des puissances absorbées de la machine thermo en refroidissement à pleine charge
        /// </summary>
        private Double[,] m_Pabs_fr;

        /// <summary>
        /// Matrice d’enregistrement soit des indicateurs de certification (1) soit de justification (2) 
        /// de compression en chauffage
        /// </summary>
        private Double[,] m_COR_ch;

        /// <summary>
        /// Matrice d’enregistrement soit des indicateurs de certification (1) soit de justification (2) 
        /// de compression en refroidissement
        /// </summary>
        private Double[,] m_COR_fr;

        /// <summary>
        /// Statut de la valeur pivot saisie, Déclaré (1) ou par défaut(2) en chauffage
        /// </summary>
        private RT_Valeur_Declaree_Defaut m_Statut_Val_Pivot_ch;

        /// <summary>
        /// Statut de la valeur pivot saisie, Déclaré (1) ou par défaut(2) en refroidissement
        /// </summary>
        private RT_Valeur_Declaree_Defaut m_Statut_Val_Pivot_fr;

        /// <summary>
        /// Valeur pivot saisie pour le COP: COP pivot déclarée pour la machine en chauffage de l'EER 
        /// des machines thermodynamiques lorsqu’il n’y a pas de performance certifiée ou justifiée.
        /// </summary>
        private Double m_Val_Cop;

        /// <summary>
        /// Valeur pivot Déclaré de la puissance absorbée des machines thermodynamiques en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée.
        /// </summary>
        private Double m_Val_Pabs;

        /// <summary>
        /// Limitation de la puissance de chauffage à cause des limites en températures
        /// </summary>
        private E_Lim_T m_Lim_Theta_ch;

        /// <summary>
        /// Limitation de la puissance de froid à cause des limites en températures
        /// </summary>
        private E_Lim_T m_Lim_Theta_fr;

        /// <summary>
        /// type de fonctionnement du copresseur de la machine
        /// </summary>
        private E_Fonctionnement_Compresseur m_Fonctionnement_Compresseur_ch;

        /// <summary>
        /// type de fonctionnement du copresseur de la machine
        /// </summary>
        private E_Fonctionnement_Compresseur m_Fonctionnement_Compresseur_fr;

        /// <summary>
        /// Statut des valeurs utilisées pour paramétrer le fonctionnement continu de la machine
        /// </summary>
        private E_Valeur_Certifie_Justifiee_Defaut m_Statut_Fonctionnement_Continu_ch;

        /// <summary>
        /// Statut des valeurs utilisées pour paramétrer le fonctionnement continu de la machine
        /// </summary>
        private E_Valeur_Certifie_Justifiee_Defaut m_Statut_Fonctionnement_Continu_fr;

        /// <summary>
        /// Température en mode chauffage maximale aval au delà de laquelle la machine ne peut plus fonctionner
        /// </summary>
        private Double m_Theta_Max_Av_ch;

        /// <summary>
        /// Température en mode chauffage minimale Amont en-dessous de laquelle la machine ne peut plus fonctionner
        /// </summary>
        private Double m_Theta_Min_Am_ch;

        /// <summary>
        /// Température en mode refroidissement maximale aval au delà de laquelle la machine ne peut plus fonctionner
        /// </summary>
        private Double m_Theta_Max_Av_fr;

        /// <summary>
        /// Température en mode refroidissement minimale Amont en-dessous de laquelle la machine ne peut plus fonctionner
        /// </summary>
        private Double m_Theta_Min_Av_fr;

        /// <summary>
        /// Température en mode Eau chaude maximale Amont au delà de laquelle la machine ne peut plus fonctionner
        /// </summary>
        private Double m_Theta_Max_Am;

        /// <summary>
        /// Température en mode Eau chaude minimale Amont en-dessous de laquelle la machine ne peut plus fonctionner
        /// </summary>
        private Double m_Theta_Min_Av;

        /// <summary>
        /// Durée d'équilibre de la machine thermodynamique
        /// </summary>
        private Double m_Duree_eq;

        /// <summary>
        /// Durée d'arrêt de la machine thermodynamique à ne pas dépasser pour ne pas avoir de puissances auxilairaires supp due à allumage ralenti
        /// </summary>
        private Double m_Duree_fou_zero;

        /// <summary>
        /// Id_Source_Amont 
        /// </summary>
        private Int32 m_Id_Source_Amont;

        /// <summary>
        /// Taux de charge minimal en fonctionnement continu
        /// </summary>
        private Double m_LRcontmin_ch;

        /// <summary>
        /// Taux de charge minimal en fonctionnement continu en Mode Fr
        /// </summary>
        private Double m_LRcontmin_fr;

        /// <summary>
        /// Correction du COP en fonction de la charge à LRcontmin
        /// </summary>
        private Double m_CCP_LRcontmin_ch;

        /// <summary>
        /// Correction du COP en fonction de la charge à LRcontmin en mode Fr
        /// </summary>
        private Double m_CCP_LRcontmin_fr;

        /// <summary>
        /// Précise la méthode de saisie relative aux performances à charge partielle utilisées : Déclarée (1), Déterminée (2), Forfaitaire (3), Par défaut(4)
        /// </summary>
        private RT_Valeur_Declaree_Defaut m_Statut_fonct_part_ch;


        /// <summary>
        /// Précise la méthode de saisie relative aux performances à charge partielle utilisées : Déclarée (1), Déterminée (2), Forfaitaine (3), Par défaut(4) en mode fr
        /// </summary>
        private RT_Valeur_Declaree_Defaut m_Statut_fonct_part_fr;

        /// <summary>
        /// Typographie du système d'émission en ch
        /// </summary>
        private E_Emetteur m_Typo_Emetteur_ch;

        /// <summary>
        /// Typographie du système d'émission en fr
        /// </summary>
        private E_Emetteur m_Typo_Emetteur_fr;




        /// <summary>
        /// Nombre d'assemblages thermodynamiques hybrides identiques
        /// </summary>
        protected System.Int32 m_Rdim_Comb;

        /// <summary>
        /// Type des services autorisés pour un générateur thermodynamique à combustion
        /// </summary>
        protected E_Id_FouGen_Mode15 m_Id_FouGen_Comb;

        /// <summary>
        /// Puissance thermique utile nominale du générateur à combustion en régime haute température
        /// </summary>
        private System.Double m_Pn_gen;

        /// <summary>
        /// Rendement Thermique sur PCS à puissance nominale
        /// </summary>
        private System.Double m_R_pn;

        /// <summary>
        /// Définit le mode du générateur à combustion
        /// </summary>
        private E_Mode_Generateur_Combustion_Hybride m_Generateur;

        /// <summary>
        /// Type de combustible gaz
        /// </summary>
        private E_Combustible_Gaz m_Combustible_Gaz;

        /// <summary>
        /// Propriété de la ventilation du type de generateur
        /// </summary>
        private E_Ventilation_Generateur_Combustion_Hybride m_Ventilation;

        /// <summary>
        /// Classe de chaudière bois (utilisée uniquement si un des rendements est par défaut)
        /// </summary>
        private E_Classe_Chaudiere_Bois m_Classe_Chaud_Bois;

        /// <summary>
        /// Type de chaudière bois (utilisée uniquement si un des auxilliaires est par défaut)
        /// </summary>
        private E_Chargement_Chaudiere_Bois m_Chargement_Chaudiere_Bois;

        /// <summary>
        /// Type d'accumulateur gaz
        /// </summary>
        private E_Accumulateur_Gaz m_Accumulateur_Gaz;

        /// <summary>
        /// Type d'alimentation de chaudière bois
        /// </summary>
        private E_Chaudiere_Bois m_Alim_Chaudiere_Bois;

        /// <summary>
        /// Ventilateur côté émission 
        /// </summary>
        private E_Ventil_Emission m_Ventil_Emission;

        #endregion

        #region Constructeur

        /// <summary>
        ///  constructeur par défaut de la classe
        /// </summary>
        public RT_Data_Generateur_Thermodynamique_Hybride_Sans_Stockage()
        {

            // The heat-pump mode is entered only after construction, so the reversible layout is
            // built whatever mode follows: its heating machine also serves the heating-only mode,
            // and the cooling machine exists for every member that reaches it.
            //on créé et on assigne à  m_Generateur_Thermo_Chauffage le générateur thermo reversible
            m_Generateur_Thermo_Reversible = new RT_Data_Generateur_Thermodynamique_Elec_Autre();
            // On the reversible path the heating and cooling references are the objects the
            // reversible generator returned at this point. They are not reassigned outside the
            // finalizer, so every heating or cooling setting written through this class lands
            // in those objects. Replacing the reversible generator later would not re-link
            // them.
            m_Generateur_Thermo_Chauffage = m_Generateur_Thermo_Reversible.Generateur_Thermo_Chauffage;
            //on crée et on assigne à  m_Generateur_Thermo_Refroidissement le générateur thermo reversible
            m_Generateur_Thermo_Refroidissement = m_Generateur_Thermo_Reversible.Generateur_Thermo_Refroidissement;

            // Created after the heat-pump machines, in every mode. All combustion
            // properties below dereference it without a check.
            m_Generateur_Combustion = new RT_Data_Generateur_Combustion();
        }

        /// <summary>
        ///  destructeur du générateur thermo
        /// </summary>
        ~RT_Data_Generateur_Thermodynamique_Hybride_Sans_Stockage()
        {
            //on détruit les générateurs thermo
            if (m_Id_FouGen_Thermo == E_Id_FouGen_Mode13.Chauffage_seul)
            {
                //on détruit le générateur thermo nonReversible
                m_Generateur_Thermo_Chauffage = null;

            }
            else if (m_Id_FouGen_Thermo == E_Id_FouGen_Mode13.Chauffage_Refroidissement)
            {
                //on détruit à 0 le générateur thermo reversible
                m_Generateur_Thermo_Reversible = null;
                //on détruit le générateur thermo nonReversible
                m_Generateur_Thermo_Chauffage = null;
                //on détruit le générateur thermo nonReversible
                m_Generateur_Thermo_Refroidissement = null;
            }
            else
            {
                m_Generateur_Thermo_Reversible = null;
                m_Generateur_Thermo_Chauffage = null;
                m_Generateur_Thermo_Refroidissement = null;
            }
            m_Generateur_Combustion = null;
        }

        #endregion


        #region Paramètres généraux


        /// <summary>
        /// Nombre d'assemblages thermodynamiques hybrides identiques en mode thermo
        /// </summary>
        [RentaRo_Group("Paramètres généraux")]
        [RentaRo_Property(Title = "Nombre d'assemblages thermodynamiques hybrides identiques", Min = "1", Value = "1")]
        [DataMember]
        public override System.Int32 Rdim
        {
            get
            {
                return m_Rdim;
            }

            set
            {
                
                // m_Rdim is stored before forwarding, so if a forward throws the getter already
                // reports the new count. Heating, cooling and combustion machines always get the
                // same number of identical assemblies; none of them keeps a separate count. The
                // attribute's Min of 1 is not checked here.
                m_Rdim = value;

                //Assignation de la variable a la classe Generateur_Thermo_Elec_NonReversible
                m_Generateur_Thermo_Chauffage.Rdim = m_Rdim;

                // The cooling machine is dereferenced without a check, so this setter needs the
                // reversible construction path, where both heating and cooling machines exist.
                m_Generateur_Thermo_Refroidissement.Rdim = m_Rdim;

                // The combustion generator is created in every accepted construction path, so this
                // forward has no null case of its own.
                m_Generateur_Combustion.Rdim = m_Rdim;
            }
        }

        /// <summary>
        ///Définit le mode de fonctionnement du générateur : Chauffage, Refroidissement, Chauffage et refroidissement ou chauffage et ecs
        ///</summary>
        [RentaRo_Property(Title = "Type des services autorisés pour un générateur thermodynamique hybride sans stockage", Value = "1")]
        [XmlIgnore]
        [DataMember]
        public E_Id_FouGen_Mode16 Id_FouGen
        {
            // Combines the heat-pump mode and the combustion mode into one four-way service code.
            // The heat pump covers heating, plus cooling when reversible. The combustion side
            // decides whether hot water is added: thermo Chauffage_Refroidissement with combustion
            // ECS_seul gives Chauffage_Refroidissement_ECS. Any other pairing throws
            // InputDataException, so reading this is only valid once both modes hold one of the
            // listed values. The private setter ignores its value; the result changes only through Id_FouGen_Thermo
            // and Id_FouGen_Comb.
            get
            {
                //v32 thermo chaudière : ajout du chauffage+Ecs
                if (m_Id_FouGen_Thermo == E_Id_FouGen_Mode13.Chauffage_seul && m_Id_FouGen_Comb == E_Id_FouGen_Mode15.Chauffage_seul)
                {
                    return E_Id_FouGen_Mode16.Chauffage_seul;
                }
                else if (m_Id_FouGen_Thermo == E_Id_FouGen_Mode13.Chauffage_seul && m_Id_FouGen_Comb == E_Id_FouGen_Mode15.ECS_seul)
                {
                    return E_Id_FouGen_Mode16.Chauffage_ECS;
                }
                else if (m_Id_FouGen_Thermo == E_Id_FouGen_Mode13.Chauffage_Refroidissement && m_Id_FouGen_Comb == E_Id_FouGen_Mode15.Chauffage_seul)
                {
                    return E_Id_FouGen_Mode16.Chauffage_Refroidissement;
                }
                else if (m_Id_FouGen_Thermo == E_Id_FouGen_Mode13.Chauffage_Refroidissement && m_Id_FouGen_Comb == E_Id_FouGen_Mode15.ECS_seul)
                {
                    return E_Id_FouGen_Mode16.Chauffage_Refroidissement_ECS;
                }
                else throw new InputDataException("Le fonctionnement du générateur thermodynamique hybride n'est pas reconnu", this, "Id_FouGen");

            }
            private set { }
        }

        /// <summary>
        ///  Définit le mode de fonctionnement du générateur thermodynamique
        /// </summary>
        [RentaRo_Property(Title = "Type des services autorisés pour un générateur thermodynamique", Value = "1")]
        [DataMember]
        public E_Id_FouGen_Mode13 Id_FouGen_Thermo
        {
            get
            {
                return m_Id_FouGen_Thermo;
            }
            set
            {
                // Only the field changes. The machine objects were chosen in the constructor and
                // are not rebuilt here, so a new value does not add or remove the reversible and
                // cooling machines. Id_FouGen and the finalizer both read this field.
                m_Id_FouGen_Thermo = value;
            }
        }

        /// <summary>
        /// Si plusieurs générateurs thermo assurent cette production et ont le même type de fonctionnement, indique l'ordre dans lequel les générateurs sont sollicités.
        /// <para>(utilisée si le générateur a été mis en cascade)</para>
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité en chauffage", Min = "1", Value = "1")]
        [DataMember]
        public int Idpriorite_Thermo_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Idpriorite_Ch;
            }

            set
            {
                // The incoming value is discarded and the heating machine always receives priority
                // 1. This ranks the heat pump ahead of the combustion generator, which gets 2.
                m_Generateur_Thermo_Chauffage.Idpriorite_Ch = 1;
            }
        }

        /// <summary>
        /// Si plusieurs générateurs thermo assurent cette production et ont le même type de fonctionnement, indique l'ordre dans lequel les générateurs sont sollicités.
        /// <para>(utilisée si le générateur a été mis en cascade)</para>
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité en refroidissement", Min = "1", Value = "1")]
        [DataMember]
        public int Idpriorite_Thermo_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.Idpriorite_Fr;
            }
            set
            {
                // The incoming value is discarded and the cooling machine always receives priority
                // 1. It is the only machine of this assembly that cools.
                m_Generateur_Thermo_Refroidissement.Idpriorite_Fr = 1;
            }
        }

        /// <summary>
        /// Liste des systèmes themodynamiques en fonctionnement chauffas
        /// </summary>
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement chauffage", Value = "1")]
        [DataMember]
        public E_Systeme_Thermodynamique_Hybride_Chauffage Sys_Thermo_Ch
        {
            get
            {
                return m_Sys_Thermo_Ch;
            }
            set
            {
                // The field is stored before the value is validated. After a rejected value, the
                // getter returns it while the heating machine keeps its previous system type. Only
                // split_systeme is accepted; it is translated to the split_systeme member of the
                // non-hybrid enum that the heating machine uses.
                m_Sys_Thermo_Ch = value;
                if (m_Sys_Thermo_Ch == E_Systeme_Thermodynamique_Hybride_Chauffage.split_systeme)
                {
                    m_Generateur_Thermo_Chauffage.Sys_Thermo_Ch = E_Systeme_Thermodynamique_Chauffage.split_systeme;
                }
                else throw new InputDataException("Le type de machine thermodynamique non réversible" + m_Sys_Thermo_Ch.ToString() + "n'est pas reconnu", this, "Sys_Thermo_Ch");
            }
        }

        /// <summary>
        /// Liste des systèmes themodynamiques en fonctionnement reversible
        /// </summary>
        [RentaRo_Property(Title = "Liste des systèmes themodynamiques en fonctionnement reversible", Value = "1")]
        [DataMember]
        public E_Systeme_Thermodynamique_Electrique_Hybride_Reversible Sys_Thermo
        {
            get
            {
                return m_Sys_Thermo;
            }
            set
            {

                // Same store-then-check order as Sys_Thermo_Ch: a rejected value stays in the
                // field after the exception. The forward below dereferences the reversible
                // generator, so this setter needs the reversible construction path.
                m_Sys_Thermo = value;
                if (m_Sys_Thermo == E_Systeme_Thermodynamique_Electrique_Hybride_Reversible.split_systeme)
                {
                    m_Generateur_Thermo_Reversible.Sys_Thermo = E_Systeme_Thermodynamique_Electrique_Reversible.split_systeme;
                }
                else throw new InputDataException("Le type de machine thermodynamique reversible" + m_Sys_Thermo.ToString() + "n'est pas reconnu", this, "Sys_Thermo");
            }
        }


        //attribut lien, utiliser en banc de calcul
        /// <summary>
        /// Donnée permettant de faire le lien entre le générateur thermodynamique et la(les) source(s) de froid ou de chaud associée(s)
        /// </summary>
        [RentaRo_Link(Title = "Identifiant de la source amont pour le générateur thermodynamique", Link = "projet/generation/source_amont")]

        public int Id_Source_Amont
        {
            get
            {
                // Only the heating machine receives the upstream source identifier; the cooling
                // machine's source is not set through this class. The property has no
                // [DataMember], so data-contract serialization skips it. XmlSerializer still
                // writes it, because it is a public read/write property without [XmlIgnore].
                return m_Generateur_Thermo_Chauffage.Id_Source_Amont;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Id_Source_Amont = value;
            }
        }

        #endregion

        #region Mode Chauffage

        #region  Performances à pleine charge 


        /// <summary>
        /// Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées pour le générateur thermodynamique
        /// </summary>
        [RentaRo_Group("Performances à pleine charge pour le générateur thermodynamique en mode chauffage")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées pour le générateur thermodynamique en chauffage", Min = "1", Max = "2", Value = "1")]
        [DataMember]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Statut_Donnee;
            }

            set
            {
                // The entry attribute allows only 1 or 2; the value is stored on the heating
                // machine alone.
                m_Generateur_Thermo_Chauffage.Statut_Donnee = value;
            }
        }

        /// <summary>
        /// Valeurs des températures aval en chauffage pour la machine thermodynamique air/eau
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine thermodynamique air/eau", Value = "1")]
        [DataMember]
        public E_Temperatures_Aval_Air_Eau_Ch Theta_Aval_Air_Eau_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Eau_Ch;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Theta_Aval_Air_Eau_Ch = value;
            }
        }

        /// <summary>
        /// Valeurs des températures amont en chauffage pour la machine thermodynamique air/eau
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine thermodynamique air/eau", Value = "1")]
        [DataMember]
        public E_Temperatures_Amont_Air_Eau_Ch Theta_Amont_Air_Eau_Ch
        {
            get
            {
                return m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Eau_Ch;
            }
            set
            {
                m_Generateur_Thermo_Chauffage.Theta_Amont_Air_Eau_Ch = value;
            }
        }

        #endregion

        #region Performances certifiées ou par défaut 

        ///<summary>
        /// Matrice des performances de la machine thermo en chauffage des COP ou des EER(pompes à chaleur réversible)
        ///</summary>
        [RentaRo_Group("Saisie des performances certifiées ou justifiées pour le générateur thermodynamique en mode chauffage ")]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER) pour le générateur thermodynamique en mode chauffage", Min = "0", Value = "0")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] COP
        {
            get { return m_Generateur_Thermo_Chauffage.Performance; }
            // No copy is kept here: the assigned array goes to the heating machine's Performance.
            set { m_Generateur_Thermo_Chauffage.Performance = value; }
        }
        [XmlElement("COP")]
        [DataMember(Name = "COP")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Browsable(false)]
        public string COP_DTO
        {
            // XmlSerializer cannot serialize a two-dimensional array, so COP is [XmlIgnore] and
            // this string is written under the "COP" element in its place. The Browsable and
            // EditorBrowsable attributes keep it out of property grids and IntelliSense. The
            // setter goes through COP, so the parsed matrix reaches the heating machine.
            // ConvertDouble2DArrayToString and ConvertStringToDouble2DArray must stay inverses of
            // each other, or a save followed by a load changes the matrix.
            get { return new Outils_Data().ConvertDouble2DArrayToString(COP); }
            set { COP = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Matrice des puissances absorbées des machines thermodynamiques en chauffage à pleine charge
        /// </summary>
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge pour le générateur thermodynamique en mode chauffage", Unit = "kW", Min = "0", Value = "0")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] Pabs_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Pabs; }
            // The assigned array goes to the heating machine's Pabs; entries are in kW.
            set { m_Generateur_Thermo_Chauffage.Pabs = value; }
        }
        [XmlElement("Pabs_Ch")]
        [DataMember(Name = "Pabs_Ch")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Browsable(false)]
        public string Pabs_Ch_DTO
        {
            // Same string surrogate as COP_DTO, for the heating absorbed-power matrix. The setter
            // goes through Pabs_Ch, so the parsed matrix reaches the heating machine.
            get { return new Outils_Data().ConvertDouble2DArrayToString(Pabs_Ch); }
            set { Pabs_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Matrice d’enregistrement des indicateurs de certification (1) ou de justification (2) de compression en chauffage
        /// </summary>
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) pour le générateur thermodynamique en mode chauffage.", Min = "0", Max = "2", Value = "0")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] COR_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.COR; }
            // The assigned array goes to the heating machine's COR; the entry attribute allows
            // entries from 0 to 2.
            set { m_Generateur_Thermo_Chauffage.COR = value; }
        }
        [XmlElement("COR_Ch")]
        [DataMember(Name = "COR_Ch")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Browsable(false)]
        public string COR_Ch_DTO
        {
            // Same string surrogate as COP_DTO, for the heating certification/justification
            // indicator matrix.
            get { return new Outils_Data().ConvertDouble2DArrayToString(COR_Ch); }
            set { COR_Ch = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        #endregion

        #region performances déclarées ou par défaut 

        /// <summary>
        ///  statut de la valeur pivot saisie, Déclaré (1) ou par défaut(2) en chauffage
        /// </summary>
        [RentaRo_Group("Saisie des performnces déclarés ou par défaut pour le générateur thermodynamique en mode chauffage ")]
        [RentaRo_Property(Title = "Statut de la valeur pivot pour le générateur thermodynamique, 1: valeur déclarée, 2: valeur par défaut en mode chauffage", Value = "1")]
        [DataMember]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Statut_Val_Pivot; }
            set { m_Generateur_Thermo_Chauffage.Statut_Val_Pivot = value; }
        }

        /// <summary>
        /// Val_COP
        /// </summary>
        [RentaRo_Property(Title = "Valeur de COP pivot déclarée en mode chauffage de l'EER des machines thermodynamiques lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Value = "0")]
        [DataMember]
        public double Val_COP
        {
            get { return m_Generateur_Thermo_Chauffage.Val_Cop; }
            set { m_Generateur_Thermo_Chauffage.Val_Cop = value; }
        }

        /// <summary>
        /// Puissance absorbée des machines thermodynamiques en chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée 
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines thermodynamiques en mode chauffage lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Min = "0", Value = "0")]
        [DataMember]
        public double Val_Pabs_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Val_Pabs; }
            // The pivot absorbed power in kW, used by the heating machine when no certified or
            // justified matrix is given.
            set { m_Generateur_Thermo_Chauffage.Val_Pabs = value; }
        }

        #endregion

        #region Limites de fonctionnement 

        /// <summary>
        /// Lim_Theta_ch: limite de la puissance fournie par la machine en chauffage due à des sources aux limites de températures
        /// </summary>
        [RentaRo_Group("Limite de fonctionnement de la machine thermodynamique selon le mode")]
        [RentaRo_Property(Title = "Arrêt de la machine thermodynamique dû aux limites des températures des sources en mode chauffage", Value = "1")]
        [DataMember]
        public E_Lim_T Lim_Theta_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Lim_Theta; }
            set { m_Generateur_Thermo_Chauffage.Lim_Theta = value; }
        }

        /// <summary>
        /// Theta_Max_Av_ch: Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en mode chauffage
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine thermodynamique ne peut plus fonctionner en mode chauffage", Unit = "°C", Min = "0", Value = "0")]
        [DataMember]
        public Double Theta_Max_Av_Ch
        {
            // The entry attribute limits this to 0 °C or above; the value goes unchanged to the
            // heating machine.
            get { return m_Generateur_Thermo_Chauffage.Theta_Max_Av; }
            set { m_Generateur_Thermo_Chauffage.Theta_Max_Av = value; }
        }

        /// <summary>
        /// Theta_Min_Am_ch: Température minimale Amont en-dessous de laquelle la machine ne peut plus fonctionner en mode chauffage
        /// </summary>
        [RentaRo_Property(Title = "Température minimale Amont en mode chauffage en-dessous de laquelle la machine thermodynamique ne peut plus fonctionner", Unit = "°C", Value = "0")]
        [DataMember]
        public Double Theta_Min_Am_Ch
        {
            // The entry attribute gives no Min here, unlike the downstream maximum, so upstream
            // temperatures below 0 °C can be entered.
            get { return m_Generateur_Thermo_Chauffage.Theta_Min_Am; }
            set { m_Generateur_Thermo_Chauffage.Theta_Min_Am = value; }
        }
        #endregion

        #region Fonctionnement à charge partielle

        /// <summary>
        /// statut de la méthode de saisie relative aux performances à charge partielle utilisées 
        /// </summary>
        [RentaRo_Group("Fonctionnement à charge partielle du générateur thermodynamique en chauffage")]
        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle pour le générateur thermodynamique en mode chauffage", Min = "0", Max = "1", Value = "0")]
        [DataMember]
        public RT_Valeur_Declaree_Defaut Statut_Fonct_Part_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Valeur_Declaree_Defaut; }
            set { m_Generateur_Thermo_Chauffage.Valeur_Declaree_Defaut = value; }
        }

        /// <summary>
        /// Fonctionnement
        /// </summary>
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur pour le générateur thermodynamique en mode chauffage", Value = "1")]
        [DataMember]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Fonctionnement_Compresseur; }
            set { m_Generateur_Thermo_Chauffage.Fonctionnement_Compresseur = value; }
        }

        /// <summary>
        /// Statut des valeurs utilisées pour paramétrer le fonctionnement continu de la machine
        /// </summary>
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu du générateur thermodynamique en mode chauffage", Value = "1")]
        [DataMember]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Statut_Fonctionnement_Continu; }
            set { m_Generateur_Thermo_Chauffage.Statut_Fonctionnement_Continu = value; }
        }

        /// <summary>
        /// Taux de charge minimal de  au dessous duquel la machine passe en mode intermittent
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu pour le générateur thermodynamique en mode chauffage", Min = "0", Max = "1", Value = "0")]
        [DataMember]
        public double LRcontmin_Ch
        {
            // A load ratio between 0 and 1 below which the machine stops running continuously.
            // With 0.3, loads under 30 % of full power are treated as intermittent operation.
            get { return m_Generateur_Thermo_Chauffage.LRcontmin; }
            set { m_Generateur_Thermo_Chauffage.LRcontmin = value; }
        }

        /// <summary>
        /// Correction de la performance en fonction de la charge à LRcontmin
        /// </summary>
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin pour le générateur thermodynamique en mode chauffage", Min = "0", Max = "2", Value = "0")]
        [DataMember]
        public double CCP_LRcontmin_Ch
        {
            // The correction applied at LRcontmin, allowed from 0 to 2 by the entry attribute. It
            // is forwarded unchanged to the heating machine.
            get { return m_Generateur_Thermo_Chauffage.CCP_LRcontmin; }
            set { m_Generateur_Thermo_Chauffage.CCP_LRcontmin = value; }
        }

        #endregion

        #region Auxiliaires

        /// <summary>
        /// statut pour savoir si le taux de conso électrique des auxiliaires est donné explicitement
        /// </summary>
        [RentaRo_Group("Puissance d'auxiliares de la machine thermodynamique en mode chauffage ")]
        [RentaRo_Property(Title = "Statut du Taux pour le générateur thermodynamique", Value = "0")]
        [DataMember]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Statut_Taux; }
            set { m_Generateur_Thermo_Chauffage.Statut_Taux = value; }
        }

        /// <summary>
        /// Part de la puissance électrique des auxiliaires dans la puissance électrique totale 
        /// </summary>
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale pour le générateur thermodynamique en mode chauffage", Min = "0", Max = "0.1", Value = "0.02")]
        [DataMember]
        public double Taux_Ch
        {
            // The share of total electrical power taken by auxiliaries, allowed from 0 to 0.1 with
            // a default of 0.02. For example, with 3 kW total electrical power and 0.02,
            // auxiliaries account for 0.06 kW.
            get { return m_Generateur_Thermo_Chauffage.Taux; }
            set { m_Generateur_Thermo_Chauffage.Taux = value; }
        }
        #endregion

        #region temperature d'émission 

        /// <summary>
        /// Typographie du système d'émission 
        /// </summary>
        [RentaRo_Property(Title = "Typologies du système d'émission utilisé avec le générateur thermodynamique en mode chauffage", Value = "1")]
        [DataMember]
        public E_Emetteur Typo_Emetteur_Ch
        {
            get { return m_Generateur_Thermo_Chauffage.Typo_Emetteur; }
            set { m_Generateur_Thermo_Chauffage.Typo_Emetteur = value; }
        }
        #endregion

        #endregion

        #region Mode Refroidissement

        #region  Performances à pleine charge 

        /// <summary>
        /// Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées pour le générateur thermodynamique
        /// </summary>
        [RentaRo_Group("Performances à pleine charge pour le générateur thermodynamique en mode refroidissement")]
        [RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées pour le générateur thermodynamique en Refroidissement", Min = "1", Max = "2", Value = "1")]
        [DataMember]
        public E_Existe_Valeur_Certifiee Statut_Donnee_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.Statut_Donnee;
            }

            set
            {
                // The entry attribute allows only 1 or 2; the value is stored on the cooling
                // machine, which exists only on the reversible path.
                m_Generateur_Thermo_Refroidissement.Statut_Donnee = value;
            }
        }

        /// <summary>
        /// Valeurs des températures aval en refroidissement pour le générateur thermodynamique air/eau
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures aval pour la machine thermodynamique air/eau en mode Refroidissement", Value = "1")]
        [DataMember]
        public E_Temperatures_Aval_Air_Eau_Fr Theta_Aval_Air_Eau_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Eau_Fr;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.Theta_Aval_Air_Eau_Fr = value;
            }
        }

        /// <summary>
        /// Valeurs des températures amont en refroidissement pour la machine thermodynamique air/eau
        /// </summary>
        [RentaRo_Property(Title = "Valeurs des températures amont pour la machine thermodynamique air/eau  en mode Refroidissement", Value = "1")]
        [DataMember]
        public E_Temperatures_Amont_Air_Eau_Fr Theta_Amont_Air_Eau_Fr
        {
            get
            {
                return m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Eau_Fr;
            }
            set
            {
                m_Generateur_Thermo_Refroidissement.Theta_Amont_Air_Eau_Fr = value;
            }
        }

        #endregion

        #region Performances certifiées ou par défaut 

        ///<summary>
        /// Matrice des performances de la machine thermo en refroidissement des COP ou des EER(pompes à chaleur réversible)
        ///</summary>
        [RentaRo_Group("Saisie des performnces certifiées ou justifiées pour le générateur thermodynamique en mode Refroidissement")]
        [RentaRo_Property(Title = "Matrice des performances (COP ou EER) pour le générateur thermodynamique en mode refroidissement", Min = "0", Value = "0")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] EER
        {
            // The EER matrix is the cooling machine's Performance, the same member that holds the
            // COP matrix on the heating machine. This class keeps no copy of its own.
            get { return m_Generateur_Thermo_Refroidissement.Performance; }
            set { m_Generateur_Thermo_Refroidissement.Performance = value; }
        }
        [XmlElement("EER")]
        [DataMember(Name = "EER")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Browsable(false)]
        public string EER_DTO
        {
            // Same string surrogate as COP_DTO, written under "EER". The setter goes through EER,
            // so the parsed matrix reaches the cooling machine.
            get { return new Outils_Data().ConvertDouble2DArrayToString(EER); }
            set { EER = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Matrice des puissances absorbées des machines thermodynamiques en refroidissement à pleine charge
        /// </summary>
        [RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge pour le générateur thermodynamique en mode refroidissement", Unit = "kW", Min = "0", Value = "0")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] Pabs_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Pabs; }
            // The assigned array goes to the cooling machine's Pabs; entries are in kW.
            set { m_Generateur_Thermo_Refroidissement.Pabs = value; }
        }
        [XmlElement("Pabs_Fr")]
        [DataMember(Name = "Pabs_Fr")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Browsable(false)]
        public string Pabs_Fr_DTO
        {
            // Same string surrogate as COP_DTO, for the cooling absorbed-power matrix.
            get { return new Outils_Data().ConvertDouble2DArrayToString(Pabs_Fr); }
            set { Pabs_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        /// <summary>
        /// Matrice d’enregistrement des indicateurs de certification (1) ou de justification (2) de compression en refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) pour le générateur thermodynamique en mode refroidissement.", Min = "0", Max = "2", Value = "0")]
        [RentaRo_Matrix(IsColored = true)]
        [XmlIgnore]
        public double[,] COR_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.COR; }
            // The assigned array goes to the cooling machine's COR; the entry attribute allows
            // entries from 0 to 2.
            set { m_Generateur_Thermo_Refroidissement.COR = value; }
        }
        [XmlElement("COR_Fr")]
        [DataMember(Name = "COR_Fr")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Browsable(false)]
        public string COR_Fr_DTO
        {
            // Same string surrogate as COP_DTO, for the cooling certification/justification
            // indicator matrix.
            get { return new Outils_Data().ConvertDouble2DArrayToString(COR_Fr); }
            set { COR_Fr = new Outils_Data().ConvertStringToDouble2DArray(value); }
        }

        #endregion

        #region performances déclarées ou par défaut 

        /// <summary>
        ///  statut de la valeur pivot saisie, Déclaré (1) ou par défaut(2) en refroidissement
        /// </summary>
        [RentaRo_Group("Saisie des performances déclarées ou par défaut pour le générateur thermodynamique en mode refroidissement")]
        [RentaRo_Property(Title = "Statut de la valeur pivot pour le générateur thermodynamique, 1: valeur déclarée, 2: valeur par défaut en mode refroidissement", Value = "1")]
        [DataMember]
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Statut_Val_Pivot; }
            set { m_Generateur_Thermo_Refroidissement.Statut_Val_Pivot = value; }
        }

        /// <summary>
        /// Val_EER
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de l'EER des machines thermodynamiques en mode refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Min = "0", Value = "0")]
        [DataMember]
        public double Val_EER
        {
            // The pivot EER is kept in the cooling machine's Val_Cop member. Heating and cooling
            // use the same non-reversible class, so that member holds the pivot COP for the
            // heating machine and the pivot EER for the cooling machine.
            get { return m_Generateur_Thermo_Refroidissement.Val_Cop; }
            set { m_Generateur_Thermo_Refroidissement.Val_Cop = value; }
        }

        /// <summary>
        /// Val_Pabs_Fr: Puissance absorbée des machines thermodynamiques  en refroidissement temporaire lorsqu’il n’y a pas de performance certifiée ou justifiée 
        /// </summary>
        [RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines thermodynamiques en mode refroidissement lorsqu’il n’y a pas de performance certifiée ou justifiée", Unit = "kW", Min = "0", Value = "0")]
        [DataMember]
        public double Val_Pabs_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Val_Pabs; }
            // The pivot absorbed power in kW, used by the cooling machine when no certified or
            // justified matrix is given.
            set { m_Generateur_Thermo_Refroidissement.Val_Pabs = value; }
        }

        #endregion

        #region Limites de fonctionnement 

        /// <summary>
        /// Lim_Theta_fr: limite de la puissance fournie par la machine en refroidissement due à des sources aux limites de températures
        /// </summary>
        [RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources pour le générateur thermodynamique en mode refroidissement", Value = "1")]
        [DataMember]
        public E_Lim_T Lim_Theta_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Lim_Theta; }
            set { m_Generateur_Thermo_Refroidissement.Lim_Theta = value; }
        }

        /// <summary>
        /// Theta_Max_Av_fr: Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine thermodynamique ne peut plus fonctionner en mode refroidissement", Unit = "°C", Min = "0", Value = "0")]
        [DataMember]
        public Double Theta_Max_Av_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Theta_Max_Av; }
            set { m_Generateur_Thermo_Refroidissement.Theta_Max_Av = value; }
        }

        /// <summary>
        /// Theta_Min_Av_fr: Température minimale aval en refroidissement Amont en-dessous de laquelle la machine ne peut plus fonctionner en refroidissement
        /// </summary>
        [RentaRo_Property(Title = "Température minimale aval en mode refroidissement amont en-dessous de laquelle la machine thermodynamique ne peut plus fonctionner", Unit = "°C", Value = "0")]
        [DataMember]
        public Double Theta_Min_Av_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Theta_Min_Av; }
            set { m_Generateur_Thermo_Refroidissement.Theta_Min_Av = value; }
        }
        #endregion

        #region Fonctionnement à charge partielle

        /// <summary>
        /// Statut_fonct_part_fr: statut de la méthode de saisie relative aux performances à charge partielle utilisée
        /// </summary>
        [RentaRo_Group("Fonctionnement à charge partielle pour le générateur thermodynamique en refroidissement")]
        [RentaRo_Property(Title = "Statut de la définition des performances à charge partielle pour le générateur thermodynamique en mode refroidissement", Min = "0", Max = "1", Value = "0")]
        [DataMember]
        public RT_Valeur_Declaree_Defaut Statut_Fonct_Part_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Valeur_Declaree_Defaut; }
            set { m_Generateur_Thermo_Refroidissement.Valeur_Declaree_Defaut = value; }
        }

        /// <summary>
        /// Fonctionnement
        /// </summary>
        [RentaRo_Property(Title = "Type de fonctionnement du compresseur pour le générateur thermodynamique en mode refroidissement", Value = "1")]
        [DataMember]
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Fonctionnement_Compresseur; }
            set { m_Generateur_Thermo_Refroidissement.Fonctionnement_Compresseur = value; }
        }

        /// <summary>
        /// Statut des valeurs utilisées pour paramétrer le fonctionnement continu de la machine
        /// </summary>
        [RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu du générateur thermodynamique en mode refroidissement", Value = "1")]
        [DataMember]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Statut_Fonctionnement_Continu; }
            set { m_Generateur_Thermo_Refroidissement.Statut_Fonctionnement_Continu = value; }
        }


        /// <summary>
        /// Taux de charge minimal de  au dessous duquel la machine passe en mode intermittent
        /// </summary>
        [RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu pour le générateur thermodynamique en mode refroidissement", Min = "0", Max = "1", Value = "0")]
        [DataMember]
        public double LRcontmin_Fr
        {
            // Same ratio as LRcontmin_Ch for cooling, kept separately by the cooling machine; 0.25
            // means cooling loads under a quarter of full power are intermittent.
            get { return m_Generateur_Thermo_Refroidissement.LRcontmin; }
            set { m_Generateur_Thermo_Refroidissement.LRcontmin = value; }
        }

        /// <summary>
        /// Correction de la performance en fonction de la charge à LRcontmin
        /// </summary>
        [RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin pour le générateur thermodynamique en mode refroidissement", Min = "0", Max = "2", Value = "0")]
        [DataMember]
        public double CCP_LRcontmin_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.CCP_LRcontmin; }
            set { m_Generateur_Thermo_Refroidissement.CCP_LRcontmin = value; }
        }

       

        #endregion

        #region Auxiliaires

        /// <summary>
        /// statut pour savoir si le taux de conso électrique des auxiliaires est donné explicitement
        /// </summary>
        [RentaRo_Group("Puissance d'auxiliares de la machine thermodynamique en mode refroidissement")]
        [RentaRo_Property(Title = "Statut du Taux pour le générateur thermodynamique en mode refroidissement", Value = "0")]
        [DataMember]
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Statut_Taux; }
            set { m_Generateur_Thermo_Refroidissement.Statut_Taux = value; }
        }

        /// <summary>
        /// Part de la puissance électrique des auxiliaires dans la puissance électrique totale 
        /// </summary>
        [RentaRo_Property(Title = "Part de la puissance électrique des auxiliaires dans la puissance électrique totale pour le générateur thermodynamique en mode refroidissement", Min = "0", Max = "0.1", Value = "0.02")]
        [DataMember]
        public double Taux_Fr
        {
            // Same share as Taux_Ch, applied to the cooling machine: 0.02 of a 2 kW total gives
            // 0.04 kW of auxiliaries.
            get { return m_Generateur_Thermo_Refroidissement.Taux; }
            set { m_Generateur_Thermo_Refroidissement.Taux = value; }
        }

        /// <summary>
        /// Typographie du système d'émission 
        /// </summary>
        [RentaRo_Property(Title = "Typologies du système d'émission utilisé avec le générateur thermodynamique en mode refroidissement", Value = "1")]
        [DataMember]
        public E_Emetteur Typo_Emetteur_Fr
        {
            get { return m_Generateur_Thermo_Refroidissement.Typo_Emetteur; }
            set { m_Generateur_Thermo_Refroidissement.Typo_Emetteur = value; }
        }

        #endregion

        #endregion

        #region propriété en lecture

        [XmlIgnore]
        public RT_Id_Fl_Amont Id_Fl_Amont_Ch
        {
            // Read-only view of the heating machine's upstream fluid identifier. There is no
            // setter and it is [XmlIgnore], so it is never restored on load and always shows what
            // the heating machine currently holds.
            get { return m_Generateur_Thermo_Chauffage.Id_Fl_Amont; }
        }

        [XmlIgnore]
        public RT_Id_Fl_Amont Id_Fl_Amont_Fr
        {
            // Read-only view of the cooling machine's upstream fluid identifier. The constructor
            // always builds the cooling machine, so this reads it in every mode.
            get { return m_Generateur_Thermo_Refroidissement.Id_Fl_Amont; }
        }

        [XmlIgnore]
        public PointPivot PositionValeurPivotCh
        {
            // Position of the pivot value in the heating machine; not serialized, read only from
            // the machine.
            get { return m_Generateur_Thermo_Chauffage.PositionValeurPivot; }
        }

        [XmlIgnore]
        public PointPivot PositionValeurPivotFr
        {
            // Position of the pivot value in the cooling machine; needs the reversible
            // construction path, like every cooling member.
            get { return m_Generateur_Thermo_Refroidissement.PositionValeurPivot; }
        }



        [XmlIgnore]
        public E_Categorie_Generateur_Thermodynamique_Elec_Hybride Cat_Thermo_Elec
        {
            get
            {
                // The category is derived from m_Id_FouGen_Thermo on every read and cached into
                // m_Cat_Thermo_Elec before returning, so reading has a side effect on that field.
                // Values other than the two listed throw. There is no setter and the property is
                // [XmlIgnore], so it is never restored from XML.
                if (m_Id_FouGen_Thermo == E_Id_FouGen_Mode13.Chauffage_seul)
                {
                    m_Cat_Thermo_Elec = E_Categorie_Generateur_Thermodynamique_Elec_Hybride.PAC_Chauffage_Seul;
                    return m_Cat_Thermo_Elec;
                }
                else if (m_Id_FouGen_Thermo == E_Id_FouGen_Mode13.Chauffage_Refroidissement)
                {
                    m_Cat_Thermo_Elec = E_Categorie_Generateur_Thermodynamique_Elec_Hybride.PAC_Reversible;
                    return m_Cat_Thermo_Elec;
                }
                else throw new InputDataException("Veuillez choisir un type de générateur valide");
            }
        }
        #endregion

        #region Générateur à combustion

        #region Fonctionnement

        /// <summary>
        ///Définit le mode de fonctionnement du générateur : Chauffage, ECS ou chauffage et ecs
        ///</summary>
        [RentaRo_Group("Générateur à combustion")]
        [RentaRo_Property(Title = "Type des services autorisés pour un générateur thermodynamique", Value = "1")]
        [DataMember]
        public E_Id_FouGen_Mode15 Id_FouGen_Comb
        {
            get
            {
                return m_Id_FouGen_Comb;
            }
            set
            {
                // Only the field changes. Idpriorite_Comb_Ecs stored its priority from this value
                // when it was last set and is not recomputed here.
                m_Id_FouGen_Comb = value;
            }
        }

       
        /// <summary>
        /// Type du générateur : chaudière, PAC,Thermodynamique Combustion
        /// </summary>
        [RentaRo_Property(Title = "Type du générateur à combustion", Value = "0")]
        [DataMember]
        public E_Mode_Generateur_Combustion_Hybride Type_Generateur_Combustion
        {
            // Returns the locally kept value, which can differ from the combustion generator's
            // mode when the value was not Chaudiere_classique.
            get { return m_Generateur; }
            set
            {
                m_Generateur = value;
                // Only Chaudiere_classique is forwarded to the combustion generator. Any other
                // value is kept in m_Generateur, which the getter returns, while the combustion
                // generator keeps its previous mode. The value read back here and the one the
                // combustion generator uses can then differ.
                if (m_Generateur == E_Mode_Generateur_Combustion_Hybride.Chaudiere_classique)
                {
                    m_Generateur_Combustion.Generateur = E_Mode_Generateur_Combustion.Chaudiere_classique;

                }
            }
        }

        /// <summary>
        /// Type du  combustible : Gaz par défaut
        /// </summary>
        [RentaRo_Property(Title = "Type de combustible gaz", Min = "0", Max = "1", Value = "0")]
        [DataMember]
        public E_Combustible_Gaz Combustible_Gaz
        {
            get { return m_Generateur_Combustion.Combustible_Gaz; }
            // No local copy: the getter reads the combustion generator, unlike the ventilation and
            // boiler-type members, which keep their own field.
            set { m_Generateur_Combustion.Combustible_Gaz = value; }
        }

        /// <summary>
        /// Propriété de la ventilation du type de generateur
        ///</summary>
        [RentaRo_Property(Title = "Propriétés de la ventilation du générateur à combustion", Value = "1")]
        [DataMember]
        public E_Ventilation_Generateur_Combustion_Hybride Ventilation
        {
            // Returns the locally kept value, which can differ from the combustion generator's
            // ventilation when the value was not Ventile.
            get { return m_Ventilation; }
            set
            {
                m_Ventilation = value;
                // Same pattern as Type_Generateur_Combustion: only Ventile is forwarded. Other
                // values are kept locally and returned by the getter, while the combustion
                // generator keeps its previous ventilation.
                if (m_Ventilation == E_Ventilation_Generateur_Combustion_Hybride.Ventile)
                {
                    m_Generateur_Combustion.Ventilation = E_Ventilation_Generateur_Combustion.Ventile;
                }
            }
        }
        #endregion

        #region Gestion

        /// <summary>
        /// Si plusieurs générateurs assurent cette production (chauffage ou ecs) et ont le même type de fonctionnement, 
        /// indique l'ordre dans lequel les générateurs sont sollicités.
        /// <para>(utilisée si le générateur a été mis en cascade)</para>
        /// </summary>
        [RentaRo_Group("Gestion du générateur à combustion")]
        [RentaRo_Property(Title = "Indice de priorité en chauffage pour le générateur à combustion", Min = "1", Value = "1")]
        [DataMember]
        public int Idpriorite_Comb_Ch 
        {
            get
            {
                return m_Generateur_Combustion.Idpriorite_Ch;
            }

            set
            {
                // The incoming value is discarded and the combustion generator always gets heating
                // priority 2. It is therefore called after the heat pump, which
                // Idpriorite_Thermo_Ch fixes at 1.
                m_Generateur_Combustion.Idpriorite_Ch = 2;
            }
        }

        /// <summary>
        /// Si plusieurs générateurs assurent cette production (chauffage ou ecs) et ont le même type de fonctionnement, 
        /// indique l'ordre dans lequel les générateurs sont sollicités.
        /// <para>(utilisée si le générateur a été mis en cascade)</para>
        /// </summary>
        [RentaRo_Property(Title = "Indice de priorité en Ecs pour le générateur à combustion", Min = "1", Value = "1")]
        [DataMember]
        public int Idpriorite_Comb_Ecs
        {
            get
            {
                return m_Generateur_Combustion.Idpriorite_Ecs;
            }
            set
            {
                // The result depends on Id_FouGen_Comb as it stands when this setter runs, so
                // Id_FouGen_Comb must be assigned first. Changing it afterwards does not update
                // the stored priority. The incoming value is discarded: the priority is 1 when the
                // combustion generator serves hot water and 0 otherwise.
                if (m_Id_FouGen_Comb == E_Id_FouGen_Mode15.ECS_seul)
                {
                    m_Generateur_Combustion.Idpriorite_Ecs = 1;
                }
                else
                    m_Generateur_Combustion.Idpriorite_Ecs = 0;//S'il n'y a pas de générateur sert pour l'ECS alors il n'y a pas de priorité 
            }
        }

        /// <summary>
        /// Valeur mesurée par défaut : (1) Valeur mesurée un e(2) valeur par défaut
        /// </summary>
        [RentaRo_Property(Title = "Statut de la donnée de température minimale de fonctionnement pour le générateur à combustion", Value = "1")]
        [DataMember]
        public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Theta_Min
        {
            get
            {
                return m_Generateur_Combustion.Valeur_Mesuree_Defaut_Theta_Min;
            }

            set
            {
                m_Generateur_Combustion.Valeur_Mesuree_Defaut_Theta_Min = value;
            }
        }

        /// <summary>
        /// Température minimale de fonctionnement de la chaudière
        /// </summary>
        [RentaRo_Property(Title = "Température minimale de fonctionnement pour le générateur à combustion", Unit = "°C", Min = "20", Max="100", Value = "20")]
        [DataMember]
        public double Theta_Fonc_Min
        {
            get
            {
                return m_Generateur_Combustion.Theta_Fonc_Min;
            }

            set
            {
                // The entry attribute allows 20 to 100 °C with a default of 20; the value is
                // stored only in the combustion generator.
                m_Generateur_Combustion.Theta_Fonc_Min = value;
            }
        }
        #endregion

        #region performance
        /// <summary>
        /// Classe_Chaud_Bois (utilisée uniquement si un des rendements est par défaut)
        /// </summary>
        [RentaRo_Group("Performances du générateur à combustion")]
        [RentaRo_Property(Title = "Classe de chaudière bois (utilisée uniquement si un des rendements est par défaut)", Value = "1")]
        [DataMember]
        public E_Classe_Chaudiere_Bois Class_Chaud_Bois
        {
            // Returns the local field, not the combustion generator's value. After any assignment
            // this is Sans; before one, it is the enum's default.
            get { return m_Classe_Chaud_Bois; }
            set
            {
                // The incoming value is discarded, so both this field and the combustion generator
                // always receive Sans and the test below always holds.
                m_Classe_Chaud_Bois = E_Classe_Chaudiere_Bois.Sans;
                if (m_Classe_Chaud_Bois == E_Classe_Chaudiere_Bois.Sans)
                {
                    m_Generateur_Combustion.Class_Chaud_Bois = E_Classe_Chaudiere_Bois.Sans;
                }
            }
        }

        /// <summary>
        /// C_Pn_gen
        /// </summary>
        [RentaRo_Property(Title = "Puissance thermique utile nominale du générateur à combustion en régime haute température", Unit = "kW", Min = "0", Value = "0")]
        [DataMember]
        public Double Pn_gen
        {
            get
            {
                return m_Generateur_Combustion.Pn_gen;
            }

            set
            {
                m_Generateur_Combustion.Pn_gen = value;

            }
        }


        /// <summary>
        /// statut de la donnée  rendement PCI à puissance nominale pour générateur combustion
        /// </summary>
        [RentaRo_Property(Title = "Statut de la donnée de rendement PCI à puissance nominale pour le générateur à combustion")]
        [DataMember]
        public E_Valeur_Declaree_Justifiee_Certifiee_Defaut Valeur_Certifiee_Defaut_R_pn
        {
            get
            {
                return m_Generateur_Combustion.Valeur_Certifiee_Defaut_R_pn;
            }
            set
            {
                m_Generateur_Combustion.Valeur_Certifiee_Defaut_R_pn = value;
            }
        }

        /// <summary>
        /// C_R_pn utilisée dans le cas d"une chaudiere classique sans veilleuse
        /// </summary>
        [RentaRo_Property(Title = "Rendement Thermique sur PCS à puissance nominale pour le générateur à combustion", Unit = "%", Min = "0", Max = "100", Value = "0")]
        [DataMember]
        public Double R_pn
        {
            get
            {
                return m_Generateur_Combustion.R_pn;
            }

            set
            {
                // The entry attribute limits the efficiency to 0–100 %; the value is stored only
                // in the combustion generator.
                m_Generateur_Combustion.R_pn = value;
            }
        }

          /// <summary>
        /// puissance utile intermédiaire utile = 0.3 Pn_Gen
        /// </summary>
        [RentaRo_Property(Title = "Puissance utile intermédiaire utile du générateur à combustion", Unit = "kW", Min = "0", Value = "0")]
        [DataMember]
        public Double Pint
        {
            get
            {
                return m_Generateur_Combustion.Pint;
            }

            set
            {
                // Forwarded as entered; nothing here derives it from Pn_gen. At 0.3 × Pn_gen, a 20
                // kW boiler would have an intermediate power of 6 kW, but that value has to be
                // entered.
                m_Generateur_Combustion.Pint = value;

            }
        }

        /// <summary>
        /// statut de la donnée  rendement PCI à puissance intermédiaire pour générateur combustion
        /// </summary>
        [RentaRo_Property(Title = "Statut de la donnée de rendement PCI à puissance intermédiaire", Value = "0")]
        [DataMember]
        public E_Valeur_Declaree_Justifiee_Certifiee_Defaut Valeur_Certifiee_Defaut_R_Pint
        {
            get
            {
                return m_Generateur_Combustion.Valeur_Certifiee_Defaut_R_Pint;
            }
            set
            {
                m_Generateur_Combustion.Valeur_Certifiee_Defaut_R_Pint = value;
            }
        }

        /// <summary>
        /// C_R_Pint
        /// </summary>
        [RentaRo_Property(Title = "Rendement PCS à puissance intermédiaire pour le générateur à combustion", Unit = "%", Min = "0", Max = "150", Value = "0")]
        [DataMember]
        public Double R_Pint
        {
            get
            {
                return m_Generateur_Combustion.R_Pint;
            }

            set
            {
                // The entry attribute allows up to 150 % here, wider than R_pn's 100 %; the value
                // is forwarded unchanged.
                m_Generateur_Combustion.R_Pint = value;
            }
        }

        /// <summary>
        /// Chargement_Chaudiere_Bois (utilisée uniquement si un des rendements est par défaut)
        /// </summary>
        [RentaRo_Property(Title = "Type de chaudière bois", Value = "1")]
        [DataMember]
        public E_Chargement_Chaudiere_Bois Chargement_Chaudiere_Bois
        {
            // Returns the local field, which is Sans after any assignment.
            get { return m_Chargement_Chaudiere_Bois; }
            set
            {
                // The incoming value is discarded, so both this field and the combustion generator
                // always receive Sans.
                m_Chargement_Chaudiere_Bois = E_Chargement_Chaudiere_Bois.Sans;
                if (m_Chargement_Chaudiere_Bois == E_Chargement_Chaudiere_Bois.Sans)
                {
                    m_Generateur_Combustion.Chargement_Chaudiere_Bois = E_Chargement_Chaudiere_Bois.Sans;
                }
            }
        }


        /// <summary>
        /// Accumulateur_Gaz (utilisée uniquement si un des auxilliaires est par défaut)
        /// </summary>
        [RentaRo_Property(Title = "Type d'accumulateur gaz", Value = "1")]
        [DataMember]
        public E_Accumulateur_Gaz Accumulateur_Gaz
        {
            get { return m_Accumulateur_Gaz; }
            set
            {
                // The incoming value is discarded, so both this field and the combustion generator
                // always receive Sans.
                m_Accumulateur_Gaz = E_Accumulateur_Gaz.Sans;
                if (m_Accumulateur_Gaz == E_Accumulateur_Gaz.Sans)
                {
                    m_Generateur_Combustion.Accumulateur_Gaz = E_Accumulateur_Gaz.Sans;
                }
            }
        }

        #endregion

        #region Auxiliaires

        /// <summary>
        /// Puissance électrique à charge nulle des auxiliaires du générateur à combustion
        /// </summary>
        [RentaRo_Group("Auxiliaires du générateur à combustion")]
        [RentaRo_Property(Title = "Puissance électrique à charge nulle pour le générateur à combustion", Unit="W",Min="0", Value = "0")]
        [DataMember]
        public Double Q_veille
        {
            get
            {
                return m_Generateur_Combustion.Q_veille;
            }
            set
            {
                // Entered in W, while Pn_gen is in kW. For example, a 15 W standby draw beside a
                // 24 kW boiler is entered as 15 here and 24 there.
                m_Generateur_Combustion.Q_veille = value;
            }
        }

        /// <summary>
        /// statut de la donnée perte à l'arrêt pour générateur combustion
        /// </summary>
        [RentaRo_Property(Title = "Statut de la donnée des pertes à l'arrêt pour le générateur à combustion", Value = "0")]
        [DataMember]
        public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Q_po_30
        {
            get
            {
                return m_Generateur_Combustion.Valeur_Mesuree_Defaut_Q_po_30;
            }
            set
            {
                m_Generateur_Combustion.Valeur_Mesuree_Defaut_Q_po_30 = value;
            }
        }
        /// <summary>
        /// Q_po_30:Pertes à l'arrêt mesurées par défaut
        /// </summary>
        [RentaRo_Property(Title = "Pertes à l'arrêt mesurées par défaut pour le générateur à combustion", Unit = "W", Min = "0", Value = "0")]
        [DataMember]
        public double Q_po_30
        {
            get
            {
                return m_Generateur_Combustion.Q_po_30;
            }

            set
            {
                // Entered in W and forwarded unchanged; its status is carried separately by
                // Valeur_Mesuree_Defaut_Q_po_30.
                m_Generateur_Combustion.Q_po_30 = value;
            }
        }

        /// <summary>
        /// statut de la donnée  consommation électrique à la puissance nominale du générateur à combustion
        /// </summary>
        [RentaRo_Property(Title = "Statut de la donnée de consommation électrique à la puissance nominale pour le générateur à combustion", Value = "0")]
        [DataMember]
        public E_Valeur_Mesuree_Defaut Valeur_Mesuree_Defaut_Q_aux_nom
        {
            get
            {
                return m_Generateur_Combustion.Valeur_Mesuree_Defaut_Q_aux_nom;
            }
            set
            {
                m_Generateur_Combustion.Valeur_Mesuree_Defaut_Q_aux_nom = value;
            }
        }

        /// <summary>
        /// Q_aux_nom_gen_combust : Consommation électrique à la puissance nominale du générateur à combustible 
        /// </summary>
        [RentaRo_Property(Title = "ModeConso électrique à la puissance nominale du générateur à combustible ", Unit = "W", Min = "0", Value = "0")]
        [DataMember]
        public double Q_aux_nom_gen_combust
        {
            get
            {
                return m_Generateur_Combustion.Q_aux_nom;
            }

            set
            {
                // Entered in W, whereas the boiler power is in kW, and forwarded unchanged to the
                // combustion generator's Q_aux_nom.
                m_Generateur_Combustion.Q_aux_nom = value;
            }
        }

        /// <summary>
        /// Alim_Chaudiere_Bois
        /// </summary>
        [RentaRo_Property(Title = "Type d'alimentation de chaudière bois", Value = "1")]
        [DataMember]
        public E_Chaudiere_Bois Alim_Chaudiere_Bois
        {
            get
            { return m_Alim_Chaudiere_Bois; }

            set
            {
                // The incoming value is discarded, so both this field and the combustion generator
                // always receive Sans.
                m_Alim_Chaudiere_Bois = E_Chaudiere_Bois.Sans;
                if (m_Alim_Chaudiere_Bois == E_Chaudiere_Bois.Sans)
                {
                    m_Generateur_Combustion.Alim_Chaudiere_Bois = E_Chaudiere_Bois.Sans;
                }
            }
        }

        /// <summary>
        /// Ventil_Emission
        /// </summary>
        [RentaRo_Property(Title = "Ventilateur côté émission", Value = "1")]
        [DataMember]
        public E_Ventil_Emission Ventil_Emission
        {
            get
            {
                return m_Ventil_Emission;
            }

            set
            {
                // The incoming value is discarded, so both this field and the combustion generator
                // always receive Sans.
                m_Ventil_Emission = E_Ventil_Emission.Sans;
                if (m_Ventil_Emission == E_Ventil_Emission.Sans)
                {
                    m_Generateur_Combustion.Ventil_Emission = E_Ventil_Emission.Sans;
                }
            }
        }

        #endregion

        #region Valeurs conventionnelles

        /// <summary>
        /// P_Qp_g
        /// </summary>
        [RentaRo_Property(Title = "Part des pertes par les parois du générateur à combustion à l’arrêt (conventionnel).", Min = "0", Max = "1")]
        [DataMember]
        public double P_Qp_g { get; set; }

        /// <summary>
        /// P_Qp_g_fonc
        /// </summary>
        [RentaRo_Property(Title = "Part des pertes par les parois du générateur à combustion en fonctionnement (conventionnel).", Min = "0", Max = "1")]
        [DataMember]
        public double P_Qp_g_fonc { get; set; }

        #endregion

        /// <summary>
        /// Générateur électrique réversible
        /// </summary>
        [XmlIgnore]
        internal RT_Data_Generateur_Thermodynamique_Elec_Autre Generateur_Thermo_Reversible
        {
            get
            {
                // Always built by the constructor. Internal, so only code in
                // this assembly reaches the sub-generators directly.
                return m_Generateur_Thermo_Reversible;
            }
        }

        /// <summary>
        /// Générateur électrique pour le chauffage
        /// </summary>
        [XmlIgnore]
        internal RT_Data_Generateur_Thermodynamique_Elec_NonReversible Generateur_Thermo_Chauffage
        {
            get
            {
                // On the reversible path this is the same object the reversible generator returned
                // for heating, so changes made through either reference are seen by both.
                return m_Generateur_Thermo_Chauffage;
            }
        }

        /// <summary>
        /// Générateur électrique pour le refroidissement
        /// </summary>
        [XmlIgnore]
        internal RT_Data_Generateur_Thermodynamique_Elec_NonReversible Generateur_Thermo_Refroidissement
        {
            get
            {
                // Always built by the constructor: the same object the reversible generator
                // returned for cooling.
                return m_Generateur_Thermo_Refroidissement;
            }
        }

        /// <summary>
        /// Générateur à combustion
        /// </summary>
        [XmlIgnore]
        internal RT_Data_Generateur_Combustion Generateur_Combustion
        {
            get
            {
                // Always created by the constructor, so it is non-null for any instance whose
                // construction completed.
                return m_Generateur_Combustion;
            }
        }
        #endregion
    }
}
