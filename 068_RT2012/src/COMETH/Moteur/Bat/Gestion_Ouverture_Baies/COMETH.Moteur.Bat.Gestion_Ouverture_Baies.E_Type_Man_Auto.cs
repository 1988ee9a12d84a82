using COMETH.Moteur.Bat.Gestion_Ouverture_Baies;

namespace COMETH.Moteur.Bat.Gestion_Ouverture_Baies
{
}
