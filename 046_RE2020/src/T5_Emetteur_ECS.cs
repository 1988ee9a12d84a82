#region StyleCop
#pragma warning disable SA0001
#endregion

using System.Xml.Serialization;

using RE2020.Core.Enums;

namespace RE2020
{
    #region StyleCop
#pragma warning restore SA0001
    #endregion
    /// <summary>
    /// Holds the parameters of one group of ECS outlets and its correction factors. The class is
    /// internal and has no XML attributes, so it stays inside the calculation and is never saved.
    /// </summary>
    internal class T5_Emetteur_ECS
    {
        internal T5_Emetteur_ECS() { }

        /// <summary>
        /// Ratio de la charge conditionnée par le régulateur de charge pour l'emetteur
        /// </summary>
        internal double Rat_em_e { get; set; }
        /// <summary>
        /// Nombre de logements dans un groupe d'émetteurs ECS.
        /// </summary>
        internal int nb_lgt_gr_em_e { get; set; }
        /// <summary>
        /// Rendement de génération pour les émetteurs - répartiteurs en ECS.
        /// </summary>
        internal double nu_gr_em_e { get; set; }
        /// <summary>
        /// Identifiant correpondant à la correction sur "u".
        /// </summary>
        internal int id_corr_em_e { get; set; }
        /// <summary>
        /// Part des mélangeurs  parmi les émetteurs - répartiteurs ECS.
        /// </summary>
        internal double part_em_e_melangeurs { get; set; }
        /// <summary>
        /// Part des mitigeurs thermostatiques parmi les émetteurs - répartiteurs ECS.
        /// </summary>
        internal double part_em_e_mitigeur_thermo { get; set; }
        /// <summary>
        /// Part des temporisateurs parmi les émetteurs - répartiteurs ECS.
        /// </summary>
        internal double part_em_e_temporisateur { get; set; }


        internal E_Type_Appareil_Sanitaire app_ecs { get; set; }

        /// <summary>
        /// Facteur de correction de l'utilisation du réseau ECS.
        /// </summary>
        internal double corr_util { get; set; }


        /// <summary>
        /// This is the only public member, but it is not reachable outside the assembly because the
        /// class is internal.
        /// </summary>
        public int Is_LL_LV { get; set; }
    }


}
