/*
 * Mask data that adds Equals_Instance, a comparison separate from object.Equals.
 */
using RE2020.GARTARADecoration;


namespace RE2020
{
    public interface NORBEMEX_Data_Masque : NORBEMEX_Data_Base
    {
        bool Equals_Instance(NORBEMEX_Data_Masque aNORBEMEX_Masque);
    }
}
