/*
 * Contract whose only member is a settable Id_Ori; IMoteur_Masque has an overload taking it.
 */
namespace RE2020
{
    public interface IMoteur_Lineaire
    {
        int Id_Ori { get; set; }
    }
}
