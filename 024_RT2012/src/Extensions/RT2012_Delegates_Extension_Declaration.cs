using RentaRo;


namespace RT2012.Extensions
{
    /// <summary>
    /// Délégué de fonction calcul puissance fournie au générateur
    /// </summary>
    /// <param name="Rdim">Intermittence de l'installation du générateur</param>
    /// <param name="aId_Fou_Gen"> Choix de type d'usage</param>
    public delegate double D_Calcul_Puissance_Fournie_Maximale(double Rdim, double aRatioCop, RT_Types_Fonctionnements_Generateur aId_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage);
}
