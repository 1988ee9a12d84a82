/*
 * Data contract with a settable Index, a read-only Name, and the Id_Source_Amont and Id_Fl_Amont
 * it links to.
 */
using System.Xml.Serialization;

namespace RE2020
{
    public interface IRT_Data_Distribution_Rafraichissement_Direct
    {
        int Index { get; set; }
        string Name { get; }
        int Id_Source_Amont { get; }
        RT_Id_Fl_Amont Id_Fl_Amont { get; }
    }
}
