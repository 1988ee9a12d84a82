using COMETH.Moteur.Dis.Gestion_Regulation_Distribution_Groupe;

namespace COMETH.Moteur.Dis.Gestion_Regulation_Distribution_Groupe
{

    }
