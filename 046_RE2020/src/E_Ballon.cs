/*
 * Selects between the main storage tank (0) and the backup tank (1).
 */
namespace RE2020
{
    //-------------------------------------------------------------------------//
    ////// Ballon
    //-------------------------------------------------------------------------//

    internal enum E_Ballon
    {
        Principal = 0,
        Appoint = 1,
    }
}
