// Brought from 046_RE2020 (Core/COMETH_Data_Sortie_Assemblage_Ballon_Autre.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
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
    /// Holds the outputs of one storage-tank assembly paired with a generator: a generator output
    /// object, a generic tank output object, identifiers, an assembly count and an optional link to
    /// a generator extension. The constructor builds both output objects at once, so the generic
    /// one already has every per-time-step array sized to the simulation duration. The setters swap
    /// in another instance with no further work.
    /// </summary>
    public class COMETH_Data_Sortie_Assemblage_Ballon_Autre : COMETH_Data_Objet_Base, NORBEMEX_Data_Sortie_Generateur
    {
        private COMETH_Data_Sortie_Generateur m_Data_Sortie_Generateur;
        private COMETH_Data_Sortie_Assemblage_Ballon_Generique m_Data_Sortie_Assemblage_Ballon_Generique;
        public COMETH_Data_Sortie_Assemblage_Ballon_Autre()
        {
            m_Data_Sortie_Generateur = new COMETH_Data_Sortie_Generateur();
            m_Data_Sortie_Assemblage_Ballon_Generique = new COMETH_Data_Sortie_Assemblage_Ballon_Generique();
        }
        public COMETH_Data_Sortie_Generateur Data_Sortie_Generateur { get => m_Data_Sortie_Generateur; set => m_Data_Sortie_Generateur = value; }
        public COMETH_Data_Sortie_Assemblage_Ballon_Generique Data_Sortie_Assemblage_Ballon_Generique { get => m_Data_Sortie_Assemblage_Ballon_Generique; set => m_Data_Sortie_Assemblage_Ballon_Generique = value; }
        public int IdGeneration { get; set; }

        public int nb_assembl { get; set; }

        /// <summary>
        /// Starts null and is separate from IsAssociatedToGenerateurExtension, which starts false.
        /// This class does not keep the two in step, so each has to be set on its own.
        /// </summary>
        public IMoteur_Generateur Generateur_Extension_Associe { get; set; }
        public bool IsAssociatedToGenerateurExtension { get; set; }
        public RT_Types_Energies O_Id_En_Gen { get; set; }
    }
}
