// Brought from 046_RE2020 (Core/Engine/COMETH_Objet.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Bat.Zone;
using COMETH.Moteur.Eex.Meteo;
using COMETH.Moteur.Eex.Meteo.Climat;
namespace COMETH {
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Runtime.CompilerServices;
    using System.Runtime.Serialization.Json;
    using System.Threading;
    using System.Xml.Serialization;

    /// <summary>
    /// classe de base pour les objets de l'EMIS
    /// </summary>
    public class COMETH_Objet {
        internal COMETH_Groupe? ParentGroupe { get; set; }
        internal COMETH_Zone? ParentZone { get; set; }
        internal COMETH_Batiment? ParentBatiment { get; set; }
        public COMETH_Projet? ParentProjet { get; set; }

        // le cadenceur propre à l'objet courant dans le pool de cadenceur
        internal COMETH_CadenceurDuProjetCourant Cadenceur { get { return COMETH_PoolDeCadenceur.get_Cadenceur(managedThreadId); } }
        /// <summary>
        /// Each pool lookup uses the thread id captured at construction, not the calling thread. An
        /// object used from another thread still reads its creator's cadenceur, climate,
        /// environment and factory.
        /// </summary>
        internal COMETH_ClimatDuProjetCourant Climat { get { return COMETH_PoolDeClimat.get_Climat(managedThreadId); } }
        internal COMETH_Environnement_ProcheDuProjetCourant EnvironnementProcheDuProjet { get { return COMETH_Environnement_Proche.get_Environnement_Proche(managedThreadId); } }
        internal COMETH.ExtensionsManager.ExtensionsManager ExtensionsManager { get { return COMETH.ExtensionsManager.COMETH_Pool_ExtensionsManager.get_ExtensionsManager(managedThreadId); } }

        /// <summary>
        /// Index is backed by the protected gh, which subclasses assign directly.
        /// </summary>
        public Int32 Index { get => gh; set => gh = value; }
        public String? Name { get; set; }

        protected Int32 gh;

        // contextualisation du thread courant
        int managedThreadId;

        /// <summary>
        /// The creating thread fixes which pool entries this object uses for its whole life.
        /// </summary>
        protected COMETH_Objet() {
            managedThreadId = Thread.CurrentThread.ManagedThreadId;
        }
    }
}
