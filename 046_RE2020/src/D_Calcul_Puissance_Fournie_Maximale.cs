namespace RE2020
{
    /// <summary>
    /// Van de fonction de calcul de puissance delivre par un generateur
    /// param in Rdim
    /// param in aRatioCop
    /// param in aId_Fou_Gen
    /// </summary>
    public delegate double D_Calcul_Puissance_Fournie_Maximale(double Rdim, double aRatioCop, RT_Types_Fonctionnements_Generateur aId_Fou_Gen = RT_Types_Fonctionnements_Generateur.Chauffage);
}
