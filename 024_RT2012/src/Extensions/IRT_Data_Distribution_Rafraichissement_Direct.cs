/*
 * Direct cooling distribution data: only Index is settable, while Name, Id_Source_Amont and
 * Id_Fl_Amont are read-only.
 */
namespace RT2012.Extensions
{
    public interface IRT_Data_Distribution_Rafraichissement_Direct
    {
        int Index { get; set; }

        string Name { get; }

        int Id_Source_Amont { get; }

        RT_Id_Fl_Amont Id_Fl_Amont { get; }
    }
}
