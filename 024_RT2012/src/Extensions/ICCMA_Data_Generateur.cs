/*
 * Contract for generator data: settable Index, Name and Rdim, plus read-only fluid and
 * operating-type identifiers.
 */
namespace RT2012.Extensions
{
    public interface ICCMA_Data_Generateur
    {
        int Index { get; set; }

        string Name { get; set; }

        int Rdim { get; set; }

        E_Id_Fluide Id_Fl_Aval { get; }

        RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get; }
    }
}
