/*
 * Adds no members; only joins RT_Data_Source_Ballon with both interfaces.
 */
namespace RE2020
{

    public abstract class RT_Data_Source_Ballon_Appoint : RT_Data_Source_Ballon, IRT_Data_Source_Ballon_Appoint, IRT_Data_Generateur
    {
        // Constructeur par défaut
        protected RT_Data_Source_Ballon_Appoint()
        {
        }
    }

}
