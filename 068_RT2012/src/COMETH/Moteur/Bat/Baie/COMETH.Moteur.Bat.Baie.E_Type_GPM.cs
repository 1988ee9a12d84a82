using COMETH.Moteur;
using COMETH.Moteur.Bat.Baie;

namespace COMETH.Moteur.Bat.Baie
{

    }
