
/*
 * Abstract base for shop typologies: Get_Nb_Bouchon returns 2 unless overridden.
 */
namespace RE2020.Services.Typologie
{
    abstract class Typologie_Commerces:Typologie_Tertiaire
    {
        public override double Get_Nb_Bouchon()
        {
            return 2;
        }
    }
}
