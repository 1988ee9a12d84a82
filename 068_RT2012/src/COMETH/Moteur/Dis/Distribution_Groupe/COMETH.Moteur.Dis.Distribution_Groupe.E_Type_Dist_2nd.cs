using COMETH.Moteur;
using COMETH.Moteur.Dis.Distribution_Groupe;

namespace COMETH.Moteur.Dis.Distribution_Groupe
{

    }
