#pragma warning disable CA1069, CS8981
namespace RE2020.Core.Engine
{
    /// <summary>
    /// Défini l'interface de calcul de gestion de l'inertie des enveloppes constitutives d'un groupe
    /// </summary>
    interface NORBEMEX_Inertie : IObjetBase
    {
        double Amq { get; set; }
        double Ams { get; set; }
        double Ama { get; set; }
        double Cmq { get; set; }
        double Cms { get; set; }
        double Cma { get; set; }
        /// <summary>
        /// Nbj_seq is the only integer member; the A and C coefficients above are doubles.
        /// </summary>
        int Nbj_seq { get; set; }
    }
}
