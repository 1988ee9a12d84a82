using System.CodeDom.Compiler;
using System.ComponentModel.Composition;
using System.Runtime.Serialization;
using System.Xml.Linq;
using System.Xml.Serialization;
using RentaRo;

namespace RT2012.Extensions
{
    /// <summary>
    /// RT_Usage
    /// </summary>
    [DataContract]
    public enum RT_Usage
    {
        /// <summary>
        /// Usage not filled in (the pre-processing checks for it)
        /// </summary>
        [XmlEnum("0")]
        Non_Renseigne = 0,
        /// <summary>
        /// 1 Bâtiment à usage d’habitation - maison individuelle et accolée
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("1 Bâtiment à usage d’habitation - maison individuelle et accolée")]
        Maison_individuelle = 1,
        /// <summary>
        /// 2 Bâtiment à usage d’habitation - logement collectif
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("2 Bâtiment à usage d’habitation - logement collectif")]
        Residentiel_collectif = 2,
        /// <summary>
        /// 3 Etablissement d’accueil de la petite enfance (crèche, halte-garderie)
        /// </summary>
        [XmlEnum("3")]
        [RentaRo_Enum("3 Etablissement d’accueil de la petite enfance (crèche, halte-garderie)")]
        Creche_garderie_pouponniere = 3,
        /// <summary>
        /// 4 Enseignement primaire
        /// </summary>
        [XmlEnum("4")]
        [RentaRo_Enum("4 Enseignement primaire")]
        Ecole_Primaire = 4,
        /// <summary>
        /// 5 Enseignement secondaire (partie jour)
        /// </summary>
        [XmlEnum("5")]
        [RentaRo_Enum("5 Enseignement secondaire (partie jour)")]
        Secondaire_partie_jour= 5,
        /// <summary>
        /// 6 Enseignement secondaire (partie nuit)
        /// </summary>
        [XmlEnum("6")]
        [RentaRo_Enum("6 Enseignement secondaire (partie nuit)")]
        Secondaire_partie_nuit = 6,
        /// <summary>
        /// 7 Enseignement – université
        /// </summary>
        [XmlEnum("7")]
        [RentaRo.RentaRo_Enum("7 Enseignement - université")]
        Universite = 7,
        /// <summary>
        /// 8 Bâtiment à usage d’habitation – Foyer de jeunes travailleurs
        /// </summary>
        [XmlEnum("8")]
        [RentaRo.RentaRo_Enum("8 Bâtiment à usage d’habitation - Foyer de jeunes travailleurs")]
        Occupation_Continue = 8,
        /// <summary>
        /// 10Hôtel 0*, 1* (partie nuit)
        /// </summary>
        [XmlEnum("10")]
        [RentaRo.RentaRo_Enum("10 Hôtel 0*, 1* (partie nuit)")]
        Hotel_1_etoile_partie_nuit = 10,
        /// <summary>
        /// 11Hôtel 2* (partie nuit)
        /// </summary>
        [XmlEnum("11")]
        [RentaRo.RentaRo_Enum("11 Hôtel 2* (partie nuit)")]
        Hotel_2_etoile_partie_nuit = 11,
        /// <summary>
        /// 12Hôtel 3* (partie nuit)
        /// </summary>
        [XmlEnum("12")]
        [RentaRo.RentaRo_Enum("12 Hôtel 3* (partie nuit)")]
        Hotel_3_etoile_partie_nuit= 12,
        /// <summary>
        /// 13Hôtel 4* et 5*(partie nuit)
        /// </summary>
        [XmlEnum("13")]
        [RentaRo.RentaRo_Enum("13 Hôtel 4* et 5*(partie nuit)")]
        Hotel_4_etoile_partie_nuit = 13,
        /// <summary>
        /// 14Hôtel 0*, 1* et 2* (partie jour)
        /// </summary>
        [XmlEnum("14")]
        [RentaRo.RentaRo_Enum("14 Hôtel 0*, 1* et 2* (partie jour)")]
        Hotel_1_2_etoile_partie_jour = 14,
        /// <summary>
        /// 15Hôtel 3*, 4* et 5*(partie jour)
        /// </summary>
        [XmlEnum("15")]
        [RentaRo.RentaRo_Enum("15 Hôtel 3*, 4* et 5*(partie jour)")]
        Hotel_3_4_etoile_partie_jour = 15,
        /// <summary>
        /// 16Bureaux
        /// </summary>
        [XmlEnum("16")]
        [RentaRo.RentaRo_Enum("16 Bureaux")]
        Bureaux = 16,
        /// <summary>
        /// 17Restauration commerciale en continue (18h/j 7j/7)
        /// </summary>
        [XmlEnum("17")]
        [RentaRo.RentaRo_Enum("17 Restauration commerciale en continue (18h/j 7j/7)")]
        Restauration_continue = 17,
        /// <summary>
        /// 18Restauration – 1 repas/jour, 5j/7
        /// </summary>
        [XmlEnum("18")]
        [RentaRo.RentaRo_Enum("18 Restauration - 1 repas/jour, 5j/7")]
        Restauration_1_Repas_Jour_5_7 = 18,
        /// <summary>
        /// 19Restauration – 2 repas/jour, 7j/7
        /// </summary>
        [XmlEnum("19")]
        [RentaRo.RentaRo_Enum("19 Restauration - 2 repas/jour, 7j/7")]
        Restauration_2_repas_Jour_7_7  = 19,
        /// <summary>
        /// 20Restauration – 2 repas/jour, 6j/7
        /// </summary>
        [XmlEnum("20")]
        [RentaRo.RentaRo_Enum("20 Restauration - 2 repas/jour, 6j/7")]
        Restauration_2_Repas_Jour_6_7 = 20,
        /// <summary>
        /// 22Commerce, magasin, zones commerciales
        /// </summary>
        [XmlEnum("22")]
        [RentaRo.RentaRo_Enum("22 Commerce, magasin, zones commerciales")]
        Centre_commercial_Magasin_ZI = 22,
        /// <summary>
        /// 24Etablissement sportif scolaire
        /// </summary>
        [XmlEnum("24")]
        [RentaRo.RentaRo_Enum("24 Etablissement sportif scolaire")]
        Gymnase_Sportif_Scolaire = 24,
        /// <summary>
        /// Bâtiment à usage d’habitation – Etablissement sanitaire avec hébergement<br/>
        /// </summary>
        [XmlEnum("26")]
        [RentaRo.RentaRo_Enum("26 Bâtiment à usage d’habitation - Etablissement sanitaire avec hébergement")]
        Residence_medicalisee = 26,
        /// <summary>
        /// 27Hôpital (partie nuit)
        /// </summary>
        [XmlEnum("27")]
        [RentaRo.RentaRo_Enum("27 Hôpital (partie nuit)")]
        Hopital_partie_nuit = 27,
        /// <summary>
        /// 28Hôpital (partie jour)
        /// </summary>
        [XmlEnum("28")]
        [RentaRo.RentaRo_Enum("28 Hôpital (partie jour)")]
        Hopital_partie_jour = 28,
        /// <summary>
        /// 29Transport - aérogare<br/>
        /// </summary>
        [XmlEnum("29")]
        [RentaRo.RentaRo_Enum("29 Transport - aérogare")]
        Aerogare = 29,
        /// <summary>
        /// 30Bâtiment à usage d’habitation – Cité universitaire,
        /// </summary>
        [XmlEnum("30")]
        [RentaRo.RentaRo_Enum("30 Bâtiment à usage d’habitation - Cité universitaire")]
        Residence_Etudiante = 30,
        /// <summary>
        /// 32Industrie – 3x8h,
        /// </summary>
        [XmlEnum("32")]
        [RentaRo.RentaRo_Enum("32 Industrie - 3x8h")]
        Industrie_3_87j_7j = 32,
        /// <summary>
        /// 33Industrie – 8h à 18h
        /// </summary>
        [XmlEnum("33")]
        [RentaRo.RentaRo_Enum("33 Industrie - 8h à 18h")]
        Industrie_8_18 = 33,
        /// <summary>
        /// 34Tribunal
        /// </summary>
        [XmlEnum("34")]
        [RentaRo.RentaRo_Enum("34 Tribunal")]
        Tribunal = 34,
        /// <summary>
        /// 36Etablissement sportif municipal ou privé
        /// </summary>
        [XmlEnum("36")]
        [RentaRo.RentaRo_Enum("36 Etablissement sportif municipal ou privé")]
        Gymnase_Municipal_Privee = 36,
        /// <summary>
        /// 37Restauration scolaire – 1 repas/jour, 5j/7
        /// </summary>
        [XmlEnum("37")]
        [RentaRo.RentaRo_Enum("37 Restauration scolaire - 1 repas/jour, 5j/7")]
        Restauration_Scolaire_1_Repas_Jour_5_7 = 37,
        /// <summary>
        /// 38Restauration scolaire – 3 repas/jour, 5j/7
        /// </summary>
        [XmlEnum("38")]
        [RentaRo.RentaRo_Enum("38 Restauration scolaire - 3 repas/jour, 5j/7")]
        Restauration_Scolaire_3_Repas_Jour_5_7 = 38,
    }
}
