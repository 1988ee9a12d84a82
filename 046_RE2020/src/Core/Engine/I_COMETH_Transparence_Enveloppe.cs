/*
 * Declares envelope leakage calculations: volume and mass flow from a pressure difference, a
 * pressure difference, settable Rho_Int and W_Int, and a get-only Qm.
 */
namespace RE2020.Core.Engine
{
    internal interface I_COMETH_Transparence_Enveloppe
    {
        double Calcul_Debit_Volumique(double aDeltaP);

        double Calcul_Debit_Massique(double aDeltP,double aRho);

        double Calcul_Diff_Pression(double aPib,double aRho);

        /// <summary>
        /// This void overload shares its name with the two-double version; the compiler chooses
        /// between them by parameter types alone.
        /// </summary>
        void Calcul_Debit_Massique(IMoteur_Calcul_Ventil aCalculVentil);


        double Rho_Int {get;set;}

        double W_Int {get;set;}

        double Qm {get;}
    }
}
