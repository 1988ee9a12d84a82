/*
 * Direct cooling distribution data with a settable index and a read-only upstream source id.
 */
namespace RE2020
{
    public interface NORBEMEX_Data_Distribution_Rafraichissement_Direct
    {
        int Index { get; set; }
        int Id_Source_Amont { get;  }
    }
}
