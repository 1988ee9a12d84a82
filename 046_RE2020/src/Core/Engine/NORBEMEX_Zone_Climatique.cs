/*
 * Declares three settable StringBuilder properties; being mutable, a returned builder can be
 * appended to without a setter call.
 */
using System.Text;

namespace RE2020.Core.Engine
{
    internal interface NORBEMEX_Zone_Climatique
    {
        StringBuilder Zone_Ete {get;set;}

        StringBuilder Zone_Hiver {get;set;}

        StringBuilder Zone_Solaire {get;set;}
    }
}
