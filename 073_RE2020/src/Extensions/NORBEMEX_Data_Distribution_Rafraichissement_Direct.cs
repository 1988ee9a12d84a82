/*
 * Direct cooling distribution contract. Index can be written, while Id_Source_Amont is read-only
 * to callers.
 */
namespace RE2020.Extensions
{
    public interface NORBEMEX_Data_Distribution_Rafraichissement_Direct
    {
        int Index
        {
            get;
            set;
        }

        int Id_Source_Amont
        {
            get;
        }
    }
}
