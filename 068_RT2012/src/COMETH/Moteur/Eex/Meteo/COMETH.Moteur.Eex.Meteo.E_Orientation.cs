namespace COMETH.Moteur.Eex.Meteo
{

    }
