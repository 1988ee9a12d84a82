/*
 * Abstract base, declared as a data contract and exposed to COM with an auto-dual interface, for
 * the items RT_Data_Base_Collection holds.
 */
using System.Runtime.InteropServices;
using RT2012.Extensions;
using System.Runtime.Serialization;


namespace RT2012
{
    [ProgId("RT2012.RT_Data_Objet_Base")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [DataContract]
    [KnownType(typeof(RT_Data_Objet_Base))]
    public abstract class RT_Data_Objet_Base :Data_Object_Base
    {
        protected RT_Data_Objet_Base()
        {
        }
    }
}
