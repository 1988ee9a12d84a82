/*
 * Direct cooling emission contract that exposes Index, Id_dist and Pem_conv, all readable and
 * writable.
 */
namespace RE2020.Extensions
{
    public interface NORBEMEX_Data_Emission_Rafraichissement_Direct
    {
        int Index
        {
            get;
            set;
        }

        int Id_dist
        {
            get;
            set;
        }

        double Pem_conv
        {
            get;
            set;
        }
    }
}
