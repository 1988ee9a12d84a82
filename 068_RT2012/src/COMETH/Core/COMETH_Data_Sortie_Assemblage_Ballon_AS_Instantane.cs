// Brought from 046_RE2020 (Core/COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Data.Sortie.Gen.Data_Generateur;

namespace COMETH
{
    /// <summary>
    /// Classe des outputs du ballon au niveau de l'assemblage de production
    /// </summary>
    public class COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane : COMETH_Data_Objet_Base, NORBEMEX_Data_Sortie_Generateur
    {
        #region Membres privées
        private COMETH_Data_Sortie_Generateur m_Data_Sortie_Generateur;
        private COMETH_Data_Sortie_Assemblage_Ballon_Generique m_Data_Sortie_Assemblage_Ballon_Generique;
        private double[] m_O_Q_rest;

        #endregion
        #region Propriétés publiques

        /// <summary>
        /// Liste de données de sortie des générateurs
        /// </summary>
        public COMETH_Data_Sortie_Generateur Data_Sortie_Generateur { get => m_Data_Sortie_Generateur; set => m_Data_Sortie_Generateur = value; }

        /// <summary>
        /// Données de sortie génériques du ballon
        /// </summary>
        public COMETH_Data_Sortie_Assemblage_Ballon_Generique Data_Sortie_Assemblage_Ballon_Generique { get => m_Data_Sortie_Assemblage_Ballon_Generique; set => m_Data_Sortie_Assemblage_Ballon_Generique = value; }
        /// <summary>
        /// Both values default to 0 until assigned.
        /// </summary>
        public int IdGeneration { get; set; }
        public int nb_assembl { get; set; }
        /// <summary>
        /// Puissance restante
        /// </summary>
        [RentaRo_Property(Title = "Puissance restante", Unit = "W")]
        public double[] O_Q_rest { get => m_O_Q_rest; set => m_O_Q_rest = value; }

        /// <summary>
        /// This output never has an associated extension generator. The getter always returns null
        /// and any assigned value is discarded, so code working through the interface must not
        /// expect a set value to persist.
        /// </summary>
        public IMoteur_Generateur Generateur_Extension_Associe 
        { 
            get => null; 
            set {} 
        }

        /// <summary>
        /// Always false, consistent with the null above. The setter ignores its value.
        /// </summary>
        public bool IsAssociatedToGenerateurExtension 
        { 
            get => false; 
            set {} 
        }

        /// <summary>
        /// Holds the enum's zero value until assigned.
        /// </summary>
        public RT_Types_Energies O_Id_En_Gen { get; set; }

        #endregion

        /// <summary>
        /// Constructeur
        /// </summary>
        public COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane()
        {
            // Each instance owns its generator and generic tank outputs. O_Q_rest is sized to the
            // simulation length read from the base class's Cadenceur.
            m_Data_Sortie_Generateur = new COMETH_Data_Sortie_Generateur();
            m_Data_Sortie_Assemblage_Ballon_Generique = new COMETH_Data_Sortie_Assemblage_Ballon_Generique();

            int NbPdt = this.Cadenceur.Duree_Simul.Valeur;
            m_O_Q_rest = new double[NbPdt];
        }
    }
}
