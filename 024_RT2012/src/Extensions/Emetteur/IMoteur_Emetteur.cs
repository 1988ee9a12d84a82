namespace RT2012.Extensions.Emetteur
{
    /// <summary>
    /// Emitter contract: Psys and Rat_eff are written by the caller, Rat_em is read-only.
    /// </summary>
    public interface IMoteur_Emetteur
    {
        double Psys { get; set; }  //(Sortie) Calcul de Psys en W/m2 pour chaque groupe Distribution Chaud émetteur générique ou plancher radiant utilisé en phase conception que pour les plafonds et planchers chaud
        double Rat_eff { get; set; }
        double Rat_em { get; }
        int Index { get; }
    }
}
