/*
 * Fills the group's final outputs: the comfort-period bounds from Climat, the discomfort-hour
 * counts, the sums of the hourly Dies and degree-hour series, and their mean per discomfort hour.
 */
using System.Linq;
using RE2020.Core;
using RE2020.Core.Engine;

namespace RE2020.Services.PostProcessing;

internal class PostPro_RT_Calcul_Groupe_D : COMETH_Objet
{
    public void Post_Traitement_Final(RT_Data_Sortie_Groupe_D aRT_Data_Sortie_Groupe_D, COMETH_Data_Sortie_Groupe aData_Sortie_Groupe)
    {
        {
            var withBlock = aRT_Data_Sortie_Groupe_D;
            withBlock.O_DebutConfAdapt = Climat.DebutConfAdapt;
            withBlock.O_FinConfAdapt = Climat.FinConfAdapt;

            withBlock.O_Nb_h_inconf = aData_Sortie_Groupe.Nb_h_inconf;
            withBlock.O_Nb_h_inconf_1 = aData_Sortie_Groupe.Nb_h_inconf_1;
            withBlock.O_Nb_h_inconf_2 = aData_Sortie_Groupe.Nb_h_inconf_2;
            withBlock.O_Dies = aData_Sortie_Groupe.DiesHoraire.Sum();
            withBlock.O_NbDegresHeures = aData_Sortie_Groupe.NbDegresHeures.Sum();
            // This reads the O_Dies total set just above, so the order matters. For example, 120
            // over 40 hours gives 3. Zero hours gives infinity or NaN, not an exception.
            withBlock.O_PPDMoyen = (double)aRT_Data_Sortie_Groupe_D.O_Dies / aData_Sortie_Groupe.Nb_h_inconf;
        }
    }
}
