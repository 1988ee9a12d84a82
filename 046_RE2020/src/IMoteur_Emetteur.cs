using RE2020.GARTARADecoration;

namespace RE2020
{
    public interface IMoteur_Emetteur
    {
        double Psys { get; set; } 
        //Ration effectif d’utilisation du système de chauffage        
        double Rat_eff { get; set; }
        //Ratio d'allocation du rayonnement solaire à l'émetteur 
        double Rat_em { get; }
        int Index { get; }
    }
}
