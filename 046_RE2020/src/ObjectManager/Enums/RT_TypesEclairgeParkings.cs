/*
 * Parking lighting kinds with explicit int values 0 to 2; AucunEclairage is the default.
 */
namespace RE2020.ObjectManager.Enums
{
    /// <summary>
    /// Description of RT_TypesEclairgeParkings
    /// </summary>
    internal enum RT_TypesEclairgeParkings:int
    {
        AucunEclairage=0,

        EclairageParkCouvert=1,

        EclairageParkExterrieur_ou_SemiCouvert=2
    }
}
