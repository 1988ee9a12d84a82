using System.Runtime.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    /// <summary>
    /// classe donnée de distribution de groupe pour distribution secondaire d'ECS
    /// </summary>
    public class RT_Data_Distribution_Groupe_ECS : RT_Data_Objet_Base
    {
        #region Accesseurs - Mutateurs
        /// <summary>
        /// accesseur et mutateur de la donnée RT_Data_Distribution_Groupe_ECS.nb_dist_2nd_e
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Nombre de distributions secondaires d'ECS strictement identiques connectés au même émetteurs ECS équivalent", Value = "0", Min = "0")]
        public double nb_dist_2nd_e { get; set; }
        /// <summary>
        /// accesseur et mutateur de la donnée RT_Data_Distribution_Groupe_ECS.delta_lvc
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Utiliser la longueur de distribution secondaire en volume chauffé par défaut", Value = "0")]
        public E_Valeur_Defaut_Distribution_Secondaire delta_lvc { get; set; }
        /// <summary>
        /// accesseur et mutateur de la donnée RT_Data_Distribution_Groupe_ECS.l_vc_2nd
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Longeur totale du réseau de distribution secondaire d'ECS situé en volume chauffé divisée par nb_dist_2nd_e", Unit = "m", Value = "0", Min = "0")]
        public double l_vc_2nd_e { get; set; }
        /// <summary>
        /// accesseur et mutateur de la donnée RT_Data_Distribution_Groupe_ECS.l_hvc_2nd
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Longeur totale du réseau de distribution secondaire d'ECS situé hors volume chauffé divisée par nb_dist_2nd_e", Unit = "m", Value = "0", Min = "0")]
        public double l_hvc_2nd_e { get; set; }
        /// <summary>
        /// accesseur et mutateur de la donnée RT_Data_Distribution_Groupe_ECS.d_int_2nd
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Diamètre intérieur de la distribution secondaire d'ECS", Unit = "mm", Value = "0", Min = "0")]
        public double d_int_2nd_e { get; set; }
        /// <summary>
        /// accesseur et mutateur de la donnée RT_Data_Distribution_Groupe_ECS.Type_Dist_Primaire, cette donnée va permettre de savoir si la donnée groupes ECS connectés connectés à la distribution secondaire passée en paramètre va recevoir son fluide calorifique direectement de la génération intergroupe ECS ou bien en passant pas une sous distribution intergroupe ECS
        /// </summary>
        [RentaRo_Property(Title = "type de la distribution intergroupe ecs", Value = "0")]
        public E_type_Distribution_Intergroupe_ECS Type_Dist_Primaire { get; set; }

        /// <summary>
        /// Accesseur et mutateur de la donnée RT_Data_Distribution_Groupe_ECS.Id_Dist_Primaire,
        /// </summary>
        [RentaRo_Link(Title = "Indice de la distribution intergroupe ecs", Link = "projet/distribution_intergroupe_ecs")]
        public int Id_Dist_Primaire { get; set; }

        /// <summary>
        /// Accesseur et mutateur de la donnée RT_Data_Distribution_Groupe_ECS.Id_Ballon
        /// </summary>
        [RentaRo_Link(Title = "Indice du ballon (dans le cas de productions type PCAD = CESCI ou CESCAI)", Link = "projet/pcad/ballon_decentralise")]
        public int Id_Ballon { get; set; }
        /// <summary>
        /// Accesseur et mutateur de la donnée Id_Et
        /// </summary>
        [RentaRo_Group("Espace tampon")]
        [RentaRo_Link(Title = "Identifiant de l'espace tampon associé", Link = "projet/batiment/espace_tampon")]
        public int Id_Et { get; set; }
        #endregion
        /// <summary>
        /// Constructeur par défaut
        /// </summary>
        public RT_Data_Distribution_Groupe_ECS() : base() { }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Distribution_Groupe_ECS() { }
    }
}
