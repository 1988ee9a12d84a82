// Brought from 046_RE2020 (Core/COMETH_Collection_Base.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH
{
    /// <summary>
    /// Classe COMETH_Transparence_Enveloppe_Collection.
    /// </summary>
    /// <seealso cref="COMETH.COMETH_Collection_Base&lt;COMETH.I_COMETH_Transparence_Enveloppe&gt;" />
    public class COMETH_Transparence_Enveloppe_Collection : COMETH_Collection_Base<I_COMETH_Transparence_Enveloppe>
    {
        /// <summary>
        /// Typed over an interface, so any implementing type can be stored.
        /// </summary>
        public COMETH_Transparence_Enveloppe_Collection() : base()
        {
        }
    }
    /// <summary>
    /// Classe COMETH_Puits_Climatique_Collection.
    /// </summary>
    /// <seealso cref="COMETH.COMETH_Collection_Base&lt;COMETH.COMETH_Puits_Climatique&gt;" />
    public class COMETH_Puits_Climatique_Collection : COMETH_Collection_Base<COMETH_Puits_Climatique>
    {
        /// <summary>
        /// Adds nothing; all element handling comes from the base collection.
        /// </summary>
        public COMETH_Puits_Climatique_Collection() : base() { }
    }



    /// <summary>
    /// Classe COMETH_Ventilation_Naturelle_Hybride_Collection.
    /// </summary>
    /// <seealso cref="COMETH.COMETH_Collection_Base&lt;COMETH.COMETH_Ventilation_Naturelle_Hybride&gt;" />
    public class COMETH_Ventilation_Naturelle_Hybride_Collection : COMETH_Collection_Base<COMETH_Ventilation_Naturelle_Hybride>
    {
        /// <summary>
        /// Only a typed wrapper; behaviour is inherited unchanged from the base.
        /// </summary>
        public COMETH_Ventilation_Naturelle_Hybride_Collection() : base() { }
    }
}
