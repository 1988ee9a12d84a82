/*
 * Inputs of an ECS group distribution network. Unlike the heating and cooling group classes, it
 * derives straight from RT_Data_Objet_Base and keeps all its state in private fields of its own,
 * including separate tank and buffer-space identifiers. Link properties point to an intergroup ECS
 * distribution, a decentralised tank and a buffer space. The simplified network parameters carry
 * DataMember and RentaRo_Property metadata with units and bounds. Nothing is computed; each
 * property is a straight getter and setter.
 */
namespace RT2012.Entree.Dis
{
    using RentaRo;
    using RT2012.Extensions;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Réseau de distribution intergroupe
    /// </summary>
    [ProgId("RT2012.Entree.Dis.RT_Data_Distribution_Groupe_ECS")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class RT_Data_Distribution_Groupe_ECS : RT_Data_Objet_Base
    {
        #region //////////////////////////////////////////////////////////////////////// Attributs privés
        // Distribution Primaire
        private int m_Id_Dist_Primaire;
        private int m_Id_Ballon;

        // Paramètres simplifié réseau Ecs

        private double m_d_int_2nd_e;

        // Espace Tampon
        private int m_Id_Et;

        // Paramètres réseau 
        private double m_l_vc_2nd_e;
        private double m_l_hvc_2nd_e;
        /// <summary>
        /// The count is stored as a double rather than an int, so the setter also accepts
        /// fractional values.
        /// </summary>
        private double m_nb_dist_2nd_e;
        /// <summary>
        /// Enum switch that, per the property title, chooses whether a default heated-volume length
        /// is used in place of l_vc_2nd_e.
        /// </summary>
        private E_Valeur_Defaut_Distribution_Secondaire m_delta_lvc;
        private double m_theta_2nd_e;
        #endregion /////////////////////////////////////////////////////////////////// Fin Attributs privés


        #region //////////////////////////////////////////////////////////////////////// Constructeurs/Destructeur
        public RT_Data_Distribution_Groupe_ECS()
        {

        }

        ~RT_Data_Distribution_Groupe_ECS()
        {
        }
        #endregion ///////////////////////////////////////////////////////////////// Fin Constructeurs/Destructeur


        #region //////////////////////////////////////////////////////////////////////// Distribution intergroupe
        /// <summary>
        /// Index into the intergroup ECS distributions named in the link path. The setter stores
        /// any int without checking it.
        /// </summary>
        [RentaRo_Link(Title="Indice de la distribution intergroupe ecs", Link = "projet/distribution_intergroupe_ecs")]
        public int Id_Dist_Primaire
        {
            get
            {
                return m_Id_Dist_Primaire;
            }

            set
            {
                m_Id_Dist_Primaire = value;
            }
        }
        [RentaRo_Link(Title = "Indice du ballon (dans le cas de productions type PCAD = CESCI ou CESCAI)", Link = "projet/pcad/ballon_decentralise")]
        public int Id_Ballon
        {
            get
            {
                return m_Id_Ballon;
            }

            set
            {
                m_Id_Ballon = value;
            }
        }
        #endregion ////////////////////////////////////////////////////////////// Fin Distribution intergroupe


        #region //////////////////////////////////////////////////////////////////////// Paramètres simplifié réseau Ecs
        /// <summary>
        /// Nombre de distributions secondaires d'ECS strictement identiques connectés au même émetteurs ECS équivalent
        /// </summary>
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Nombre de distributions secondaires d'ECS strictement identiques connectés au même émetteurs ECS équivalent", Value = "0", Min = "0")]
        public double nb_dist_2nd_e
        {
            get { return this.m_nb_dist_2nd_e; }
            set { this.m_nb_dist_2nd_e = value; }
        }
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Utiliser la longueur de distribution secondaire en volume chauffé par défaut", Value="0")]
        public E_Valeur_Defaut_Distribution_Secondaire delta_lvc
        {
            get { return this.m_delta_lvc; }
            set { this.m_delta_lvc = value; }
        }
        /// <summary>
        /// Entered per identical distribution. For example, 120 m of network in the heated volume
        /// shared by nb_dist_2nd_e = 3 gives 40 m here. The same division applies to l_hvc_2nd_e.
        /// </summary>
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Longeur totale du réseau de distribution secondaire d'ECS situé en volume chauffé divisée par nb_dist_2nd_e", Unit = "m", Value = "0", Min = "0")]
        public double l_vc_2nd_e
        {
            get { return this.m_l_vc_2nd_e; }
            set { this.m_l_vc_2nd_e = value; }
        }        
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Longeur totale du réseau de distribution secondaire d'ECS situé hors volume chauffé divisée par nb_dist_2nd_e", Unit = "m", Value = "0", Min = "0")]
        public double l_hvc_2nd_e
        {
            get { return this.m_l_hvc_2nd_e; }
            set { this.m_l_hvc_2nd_e = value; }
        }        
        /// <summary>
        /// The diameter is in millimetres while the lengths above are in metres, so any code
        /// combining them has to convert units.
        /// </summary>
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Diamètre intérieur de la distribution secondaire d'ECS", Unit = "mm", Value = "0", Min = "0")]
        public double d_int_2nd_e
        {
            get { return this.m_d_int_2nd_e; }
            set { this.m_d_int_2nd_e = value; }
        }
        /// <summary>
        /// Default text and declared floor are both 40 °C, so the suggested value is also the
        /// lowest one accepted. The backing field itself has no initializer.
        /// </summary>
        [System.Runtime.Serialization.DataMemberAttribute]
        [RentaRo_Property(Title = "Température de la distribution d’ECS du groupe", Unit = "°C", Value = "40", Min="40")] 
        public double theta_2nd_e
        {
            get { return this.m_theta_2nd_e; }  
            set { this.m_theta_2nd_e = value; }  
        }
        #endregion ///////////////////////////////////////////////////////////////// Fin Paramètres simplifié réseau Ecs

        #region //////////////////////////////////////////////////////////////////////// Espace Tampon

        /// <summary>
        /// Buffer-space link; like the other RentaRo_Link properties in this class, it has no
        /// DataMember attribute.
        /// </summary>
        [RentaRo_Group("Espace tampon")]
        [RentaRo_Link(Title = "Identifiant de l'espace tampon associé", Link = "projet/batiment/espace_tampon")]
        public int Id_Et
        {
            get { return m_Id_Et; }
            set { m_Id_Et = value; }
        }
        #endregion ///////////////////////////////////////////////////////////////////// Fin Espace Tampon
    }
}
