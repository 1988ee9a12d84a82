using System;

namespace COMETH.Moteur.Ecl.Eclairage
{

}
