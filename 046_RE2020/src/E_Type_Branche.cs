/*
 * Internal branch kind, supply or extraction, with 0 meaning not applicable.
 */
namespace RE2020
{
    internal enum E_Type_Branche
    {
        Sans_objet = 0,
        Soufflage = 1,
        Extraction = 2
    }
}
