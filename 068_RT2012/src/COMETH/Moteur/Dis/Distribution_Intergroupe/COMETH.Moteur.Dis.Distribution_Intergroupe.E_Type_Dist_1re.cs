using COMETH.Moteur;
using COMETH.Moteur.Dis.Distribution_Intergroupe;

namespace COMETH.Moteur.Dis.Distribution_Intergroupe
{

    }
