using COMETH.Moteur;
using COMETH.Moteur.CO2;

namespace COMETH.Moteur.CO2
{

    }
