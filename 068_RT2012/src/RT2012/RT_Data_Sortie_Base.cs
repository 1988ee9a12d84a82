/*
 * Abstract subclass of RT_Data_Objet_Base with its own COM ProgId, adding no members of its own.
 */
using System.Runtime.InteropServices;
using RT2012.Extensions;

namespace RT2012
{
    [ProgId("RT2012.RT_Data_Sortie_Base")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public abstract class RT_Data_Sortie_Base : RT_Data_Objet_Base
    {
        protected RT_Data_Sortie_Base()
        {
        }
    }
}
