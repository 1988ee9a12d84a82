/*
 * Declares a contract that maps an RT_Departement to a two-dimensional array of doubles through
 * SetMatriceClimat.
 */
namespace RE2020.Extensions
{
    public interface ICalcul_Matrice_Climat_Extension
    {
        double[,] SetMatriceClimat(RT_Departement aDepartement);
    }
}
