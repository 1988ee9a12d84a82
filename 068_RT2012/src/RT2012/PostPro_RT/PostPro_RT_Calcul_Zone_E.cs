/*
 * Records one 24-hour window of hourly outdoor temperature and summed solar radiation for a zone,
 * on each hourly call. Residential typologies use the last day of the simulation, and every other
 * typology uses the day that ends two days before the end.
 */
using COMETH;
using COMETH.Moteur;
using RT2012.Sortie.RT_Data_Sortie_E;
using RT2012.Typologie;
using RT2012.Entree.Bat;
using COMETH.Data.Sortie.Bat.Data_Zone;

namespace RT2012.PostPro_RT
{
  internal class PostPro_RT_Calcul_Zone_E : COMETH_Objet
  {
    public void Post_Traitement_Horaire(RT_Data_Sortie_Zone_E aRT_Data_Sortie_Zone_E, COMETH_Data_Sortie_Zone aData_Sortie_Zone)
    {
      Typologie_Base lTypologie = aRT_Data_Sortie_Zone_E.Typologie;
      int lDeb;
      int lFin;

      // Example with Duree_Simul 8760: residential records hours 8736 to 8759, other typologies
      // record 8688 to 8711. In both cases the slot index runs from 0 to 23.
      if (lTypologie is Typologie_Residentiel)
      {
        lDeb = Cadenceur.Duree_Simul.Valeur - 24;
        lFin = Cadenceur.Duree_Simul.Valeur;
      }
      else
      {
        lDeb = Cadenceur.Duree_Simul.Valeur - 3 * 24;
        lFin = Cadenceur.Duree_Simul.Valeur - 2 * 24;
      }

      int lTemps_Simul = Cadenceur.T_Simul.Valeur;
      if (lTemps_Simul >= lDeb && lTemps_Simul < lFin)
      {
        // Température Ext
        double lTheta_Ext = Climat.Theta_ext.Valeur;
        aRT_Data_Sortie_Zone_E.Theta_Ext[lTemps_Simul - lDeb].Valeur = lTheta_Ext;
        // Ray Solaire
        double lIncidence_Orientation_Zone = 0;
        double lType_Incidence_Orientation_Zone = 0;
        double lRay1 = EnvironnementProcheDuProjet.Calcul_Internal_Ray_Direct(lIncidence_Orientation_Zone, lType_Incidence_Orientation_Zone);
        double lRay2 = EnvironnementProcheDuProjet.Calcul_Internal_Ray_refl(lIncidence_Orientation_Zone);
        double lRay3 = EnvironnementProcheDuProjet.Calcul_Internal_Ray_Diffus(lIncidence_Orientation_Zone);
        aRT_Data_Sortie_Zone_E.Isr_Horiz[lTemps_Simul - lDeb].Valeur = lRay1 + lRay2 + lRay3;
      }
    }
  }
}
