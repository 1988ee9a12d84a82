/*
 * Declares four collection types, each binding COMETH_Collection_Base to one element type:
 * I_COMETH_Transparence_Enveloppe, COMETH_Puits_Climatique, COMETH_Puits_Hydraulique or
 * COMETH_Ventilation_Naturelle_Hybride. None adds fields or methods, so all their behaviour comes
 * from the generic base, and each only fixes which element type the collection holds.
 */
using RE2020.Core.Engine;

namespace RE2020.Core
{
    /// <summary>
    /// Classe COMETH_Transparence_Enveloppe_Collection.
    /// </summary>
    /// <seealso cref="RE2020.Core.Engine.COMETH_Collection_Base&lt;RE2020.Core.Engine.I_COMETH_Transparence_Enveloppe&gt;" />
    internal class COMETH_Transparence_Enveloppe_Collection : COMETH_Collection_Base<I_COMETH_Transparence_Enveloppe>
    {
        /// <summary>
        /// Explicitly chains to the parameterless base constructor, as the other constructors here
        /// also do; no extra setup is performed.
        /// </summary>
        public COMETH_Transparence_Enveloppe_Collection() : base()
        {
        }
    }
    /// <summary>
    /// Classe COMETH_Puits_Climatique_Collection.
    /// </summary>
    /// <seealso cref="RE2020.Core.Engine.COMETH_Collection_Base&lt;RE2020.Core.Engine.COMETH_Puits_Climatique&gt;" />
    internal class COMETH_Puits_Climatique_Collection : COMETH_Collection_Base<COMETH_Puits_Climatique>
    {
        public COMETH_Puits_Climatique_Collection() : base() { }
    }


    /// <summary>
    /// Classe COMETH_Puits_Hydraulique_Collection.
    /// </summary>
    /// <seealso cref="RE2020.Core.Engine.COMETH_Collection_Base&lt;RE2020.Core.Engine.COMETH_Puits_Hydraulique&gt;" />
    internal class COMETH_Puits_Hydraulique_Collection : COMETH_Collection_Base<COMETH_Puits_Hydraulique>
    {
        public COMETH_Puits_Hydraulique_Collection() : base() { }
    }
    /// <summary>
    /// Classe COMETH_Ventilation_Naturelle_Hybride_Collection.
    /// </summary>
    /// <seealso cref="RE2020.Core.Engine.COMETH_Collection_Base&lt;RE2020.Core.Engine.COMETH_Ventilation_Naturelle_Hybride&gt;" />
    internal class COMETH_Ventilation_Naturelle_Hybride_Collection : COMETH_Collection_Base<COMETH_Ventilation_Naturelle_Hybride>
    {
        /// <summary>
        /// Like its siblings, this constructor has an empty body, so a new instance starts in
        /// whatever state the base constructor leaves it.
        /// </summary>
        public COMETH_Ventilation_Naturelle_Hybride_Collection() : base() { }
    }
}
