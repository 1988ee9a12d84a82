using COMETH.Moteur.Eex.Meteo;

namespace COMETH.Moteur.Eex.Meteo
{

    }
