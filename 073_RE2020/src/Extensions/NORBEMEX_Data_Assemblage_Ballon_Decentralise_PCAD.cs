using RE2020.Extensions.Production_Stockage;

namespace RE2020.Extensions
{
    /// <summary>
    /// Data contract for a decentralised tank assembly; it extends NORBEMEX_Data_Generateur, so any
    /// implementer must also satisfy that contract.
    /// </summary>
    public interface NORBEMEX_Data_Assemblage_Ballon_Decentralise_PCAD : NORBEMEX_Data_Generateur
    {
        /// <summary>
        /// Count tied to this assembly; the contract sets no range, so implementers decide how zero
        /// or negative values are handled.
        /// </summary>
        int nb_sto_b
        {
            get;
            set;
        }

        /// <summary>
        /// The ECS and heating intergroup distributions are separate properties, so an implementer
        /// may set one without the other.
        /// </summary>
        Distribution_Intergroupe_ECS.NORBEMEX_Distribution_Intergroupe_ECS Distribution_Intergroupe_ECS
        {
            get;
            set;
        }

        RE2020.NORBEMEX_Distribution_Intergroupe_Chaud Distribution_Intergroupe_Chaud
        {
            get;
            set;
        }

        /// <summary>
        /// Settable reference; nothing in the contract requires it to be non-null.
        /// </summary>
        NORBEMEX_Assemblage_Ballon Assemblage_Ballon
        {
            get;
            set;
        }
    }
}
