/*
 * Generator data used as IMoteur_Generateur.Data and extended by the three IData_Service
 * contracts. Unlike IRT_Data_Generateur, its Index, Name and Rdim have setters, while Id_Fl_Aval
 * and Id_Fou_Gen stay read-only.
 */
using RE2020.Extensions.Enums;
using System.Xml.Linq;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    public interface NORBEMEX_Data_Generateur
    {
        int Id_Parent_Production_Stockage { get; set; }
        int Index { get; set; }
        string Name { get; set; }
        int Rdim { get; set; }

        E_Id_Fluide Id_Fl_Aval { get; }

        RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; }
    }
}
