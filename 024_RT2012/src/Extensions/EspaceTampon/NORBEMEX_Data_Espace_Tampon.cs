using RT2012.Extensions.Base;
using System.Xml.Serialization;

namespace RT2012.Extensions.EspaceTampon
{
    /// <summary>
    /// Index and Name come in addition to the members inherited from NORBEMEX_Data_Base.
    /// </summary>
    public interface NORBEMEX_Data_Espace_Tampon: NORBEMEX_Data_Base
    {
        int Index { get; set; }

        string Name { get; set; }
    }
}
