/*
 * Records a 24-hour window of weather for each zone near the end of the simulation: outdoor
 * temperature and total solar radiation. The window depends on the zone's typology. The method is
 * called for every simulated hour and writes only when the current hour falls inside the window.
 */
using COMETH.Data.Sortie.Bat.Data_Zone;
using COMETH.Moteur.Cadenceur;
using COMETH.Moteur.Eex.Meteo;
using RT2012.Entree.Eex;
using RT2012.Sortie.RT_Data_Sortie_E;
using RT2012.Typologie;

namespace RT2012.Postpro_RT2012
{
    /// <summary>
    /// Classe réalisant les calculs spécifiques aux postes Eref / Tic ref
    /// </summary>
    internal static class PostPro_RT_Calcul_Zone_E
    {
        public static void Post_Traitement_Horaire(RT_Data_Sortie_Zone_E aRT_Data_Sortie_Zone_E,
                                                   COMETH_Data_Sortie_Zone aData_Sortie_Zone)
        {
            int start, end;
            // Residential zones take the last 24 hours. Other zones take hours 72 to 48 before the
            // end. Example: with Duree_Simul 8760, residential covers hours 8736 to 8759 and the
            // others cover 8688 to 8711.
            if (aData_Sortie_Zone.Typologie is Typologie_Residentiel)
            { 
                start = COMETH_Cadenceur.get_Cadenceur().Duree_Simul.Valeur - 24;
                end = COMETH_Cadenceur.get_Cadenceur().Duree_Simul.Valeur;
            }
            else
            { 
                start = COMETH_Cadenceur.get_Cadenceur().Duree_Simul.Valeur - 72;
                end = COMETH_Cadenceur.get_Cadenceur().Duree_Simul.Valeur - 48;
            }
            int thour = COMETH_Cadenceur.get_Cadenceur().T_Simul.Valeur;
            // The end hour is excluded, so thour minus start runs from 0 to 23, and Theta_Ext and
            // Isr_Horiz need 24 entries each.
            if (thour >= start && thour < end)
            {
                double aThExt = COMETH_Climat.get_Climat().Theta_ext.Valeur;
                aRT_Data_Sortie_Zone_E.Theta_Ext[thour - start].Valeur = aThExt;

                // The zero azimuth and zero albedo factor are passed to every radiation call. The
                // stored value is the sum of the direct, reflected and diffuse parts.
                double aAzi = 0;
                double aFacAlbedo = 0;
                double rayD = COMETH_Environnement_Proche
                                     .get_Environnement_Proche().Calcul_Internal_Ray_Direct(aAzi, aFacAlbedo);
                double rayRecue = COMETH_Environnement_Proche
                                     .get_Environnement_Proche().Calcul_Internal_Ray_refl(aAzi);
                double rayDiffus = COMETH_Environnement_Proche.
                                   get_Environnement_Proche().Calcul_Internal_Ray_Diffus(aAzi);
                aRT_Data_Sortie_Zone_E.Isr_Horiz[thour - start].Valeur = rayD + rayRecue + rayDiffus;
            }
        }
    }
}
