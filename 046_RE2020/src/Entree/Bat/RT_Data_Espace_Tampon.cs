/*
 * Abstract base shared by the solarised and non-solarised buffer space input classes.
 */
using RE2020.Extensions.EspaceTampon;

namespace RE2020.Entree.Bat
{
    public abstract class RT_Data_Espace_Tampon: RT_Data_Objet_Base, IRT_Data_Espace_Tampon
    {
        protected RT_Data_Espace_Tampon()
            : base()
        {}
    }
}
