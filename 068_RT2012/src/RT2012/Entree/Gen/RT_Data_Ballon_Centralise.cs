/*
 * Adds nothing to RT_Data_Ballon_Base and inherits every tank property. It only exposes the type
 * to COM under its own ProgId, as the centralised tank that RT_Data_PCAD holds.
 */
using System.Runtime.InteropServices;
using System.Runtime.Serialization.Formatters.Binary;
using System.Xml.Serialization;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Production_Stockage;

namespace RT2012.Entree.Gen
{
    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RT2012.Entree.Gen.RT_Data_Ballon_Centralise")]
    public class RT_Data_Ballon_Centralise : RT_Data_Ballon_Base
    {
        public RT_Data_Ballon_Centralise()
            : base()
        {
        }

        ~RT_Data_Ballon_Centralise()
        {
        }
    }
}
