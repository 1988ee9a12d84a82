/*
 * Contract that builds a two-dimensional double climate matrix for a given RT_Departement.
 */
using RE2020.GARTARADecoration;

namespace RE2020
{
    public interface ICalcul_Matrice_Climat_Extension
    {
        double[,] SetMatriceClimat(RT_Departement aDepartement);
    }
}
