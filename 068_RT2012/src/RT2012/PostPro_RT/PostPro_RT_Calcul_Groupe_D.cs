/*
 * Adds each hour's O_Q_Cef_BA into the group's month, and at the end divides the monthly totals by
 * 1000 times O_Shon_RT. It then derives O_Cep_BA from them with the electricity coefficient and
 * sums both into annual figures. The final pass also copies discomfort-hour, Dies and degree-hour
 * totals from the simulation output.
 */
using System.Linq;
using RT2012.Sortie.RT_Data_Sortie_D;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur;
using COMETH.Moteur.Constantes;
using COMETH.Data.Sortie.Bat.Data_Groupe;
using COMETH;

namespace RT2012.PostPro_RT
{
	class PostPro_RT_Calcul_Groupe_D : COMETH.COMETH_Objet
	{
		public void Post_Traitement_Final(RT_Data_Sortie_Groupe_D aRT_Data_Sortie_Groupe_D, COMETH_Data_Sortie_Groupe aData_Sortie_Groupe)
		{
            double sh = aRT_Data_Sortie_Groupe_D.O_Shon_RT;
            // Example: an O_Shon_RT of 250 gives a divisor of 250000. The method expects a nonzero
            // O_Shon_RT.
            double SHONsurTGV = 1000.0 * sh;

            aRT_Data_Sortie_Groupe_D.O_DebutConfAdapt = Climat.DebutConfAdapt;
            aRT_Data_Sortie_Groupe_D.O_FinConfAdapt = Climat.FinConfAdapt;
            aRT_Data_Sortie_Groupe_D.O_Nb_h_inconf = aData_Sortie_Groupe.Nb_h_inconf;
            aRT_Data_Sortie_Groupe_D.O_Nb_h_inconf_1 = aData_Sortie_Groupe.Nb_h_inconf_1;
            aRT_Data_Sortie_Groupe_D.O_Nb_h_inconf_2 = aData_Sortie_Groupe.Nb_h_inconf_2;
            aRT_Data_Sortie_Groupe_D.O_Dies = aData_Sortie_Groupe.DiesHoraire.Sum();
            aRT_Data_Sortie_Groupe_D.O_NbDegresHeures = aData_Sortie_Groupe.NbDegresHeures.Sum();
            // Divides by the count of discomfort hours; when it is zero the mean is 0.
            aRT_Data_Sortie_Groupe_D.O_PPDMoyen = aData_Sortie_Groupe.Nb_h_inconf != 0 ? (aRT_Data_Sortie_Groupe_D.O_Dies / aData_Sortie_Groupe.Nb_h_inconf) : 0;

            // Divides in place and adds to the annual sums, so this must run once, after every
            // hourly call. A second run would divide again and double the annual totals.
            for (int i = 0; i < 12; i++)
            {
                aRT_Data_Sortie_Groupe_D.O_Cef_BA_mois[i].Valeur /= SHONsurTGV;
                aRT_Data_Sortie_Groupe_D.O_Cep_BA_mois[i].Valeur = aRT_Data_Sortie_Groupe_D.O_Cef_BA_mois[i].Valeur * COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Electricite);
                aRT_Data_Sortie_Groupe_D.O_Cep_BA_annuel += aRT_Data_Sortie_Groupe_D.O_Cep_BA_mois[i].Valeur;
                aRT_Data_Sortie_Groupe_D.O_Cef_BA_annuel += aRT_Data_Sortie_Groupe_D.O_Cef_BA_mois[i].Valeur;
            }
		}

		public void Post_Traitement_Horaire(RT_Data_Sortie_Groupe_D aRT_Data_Sortie_Groupe_D, COMETH_Data_Sortie_Groupe aData_Sortie_Groupe)
		{
            // IMOIS runs from 1 to 12, so month 3 writes index 2. T_Simul indexes the hourly
            // series.
            int i_mois = (int)Cadenceur.IMOIS.Valeur - 1;
            int HD = Cadenceur.T_Simul.Valeur;

            aRT_Data_Sortie_Groupe_D.O_Cef_BA_mois[i_mois].Valeur += aData_Sortie_Groupe.O_Q_Cef_BA[HD];
		}
	}
}
