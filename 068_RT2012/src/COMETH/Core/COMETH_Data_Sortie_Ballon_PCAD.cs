// Brought from 046_RE2020 (Core/COMETH_Data_Sortie_Ballon_PCAD.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections.Generic;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using COMETH.Data.Sortie.Dis.Data_Distribution;

namespace COMETH
{
    /// <summary>
    /// Classe des outputs du volume annexe au système solaire
    /// </summary>
    public class COMETH_Data_Sortie_Ballon_PCAD : COMETH_Data_Objet_Base
    {
        #region Membres privées
        /// <summary>
        /// These sub-objects are created in the constructor, so each tank starts with its own
        /// generic and generator output objects. A setter can still replace them with instances
        /// shared elsewhere.
        /// </summary>
        private COMETH_Data_Sortie_Assemblage_Ballon_Generique m_Data_Sortie_Assemblage_Ballon_Generique;
        private COMETH_Data_Sortie_Generateur m_Data_Sortie_Generateur;
        /// <summary>
        /// Both intergroup lists start empty rather than null unless a setter assigns null.
        /// </summary>
        private List<COMETH_Data_Sortie_Distribution_Intergroupe> m_Data_Sortie_Distribution_Intergroupe_ECS_Collection;
        private List<COMETH_Data_Sortie_Distribution_Intergroupe> m_Data_Sortie_Distribution_Intergroupe_Chaud_Collection;
        /// <summary>
        /// Getter-only. Elements are written per step, but the arrays themselves are never replaced
        /// after construction.
        /// </summary>
        private double[] m_O_P_sol;
        private double[] m_O_Isr_star;
        #endregion
        #region Propriétés publiques

        /// <summary>
        /// Données de sortie génériques du ballon
        /// </summary>
        public COMETH_Data_Sortie_Assemblage_Ballon_Generique Data_Sortie_Assemblage_Ballon_Generique { get => m_Data_Sortie_Assemblage_Ballon_Generique; set => m_Data_Sortie_Assemblage_Ballon_Generique = value; }

        /// <summary>
        /// Liste de données de sortie des générateurs
        /// </summary>
        public COMETH_Data_Sortie_Generateur Data_Sortie_Generateur { get => m_Data_Sortie_Generateur; set => m_Data_Sortie_Generateur = value; }

     
        /// <summary>
        /// Liste des données de sortie de la distribution intergroupe ecs
        /// </summary>
        public List<COMETH_Data_Sortie_Distribution_Intergroupe> Data_Sortie_Distribution_Intergroupe_ECS_Collection { get => m_Data_Sortie_Distribution_Intergroupe_ECS_Collection; set => m_Data_Sortie_Distribution_Intergroupe_ECS_Collection = value; }

        /// <summary>
        /// Liste des données de sortie de la distribution intergroupe chaud
        /// </summary>
        public List<COMETH_Data_Sortie_Distribution_Intergroupe> Data_Sortie_Distribution_Intergroupe_Chaud_Collection { get => m_Data_Sortie_Distribution_Intergroupe_Chaud_Collection; set => m_Data_Sortie_Distribution_Intergroupe_Chaud_Collection = value; }



        /// <summary>
        /// Puissance transférée à l'échangeur 
        /// </summary>
        [RentaRo_Property(Title = "Puissance transférée à l\'échangeur", Unit = "W")]
        public double[] O_P_sol { get => m_O_P_sol;  }

        /// <summary>
        /// Irradiance (ensoleillement) sur le plan des capteurs
        /// </summary>
        [RentaRo_Property(Title = "Irradiance (ensoleillement) sur le plan des capteurs", Unit = "W/m²")]
        public double[] O_Isr_star { get => m_O_Isr_star;  }

        /// <summary>
        /// Undersizing flags for this tank alone. They default to false until set.
        /// </summary>
        public bool O_Idsousdim_Court_Ch { get; set; }

        public bool O_Idsousdim_Long_Ch { get; set; }

        #endregion

        /// <summary>
        /// Constructeur
        /// </summary>
        public COMETH_Data_Sortie_Ballon_PCAD()
        {
            m_Data_Sortie_Assemblage_Ballon_Generique = new COMETH_Data_Sortie_Assemblage_Ballon_Generique();
            m_Data_Sortie_Generateur = new COMETH_Data_Sortie_Generateur();
            Data_Sortie_Distribution_Intergroupe_ECS_Collection = new List<COMETH_Data_Sortie_Distribution_Intergroupe>();
            Data_Sortie_Distribution_Intergroupe_Chaud_Collection = new List<COMETH_Data_Sortie_Distribution_Intergroupe>();
            // The length is taken from the base class's Cadenceur. Both arrays span indices 0 to
            // NbPdt - 1 and start at zero.
            int NbPdt = this.Cadenceur.Duree_Simul.Valeur;
            m_O_P_sol = new double[NbPdt];
            m_O_Isr_star = new double[NbPdt];
        }
    }
}
