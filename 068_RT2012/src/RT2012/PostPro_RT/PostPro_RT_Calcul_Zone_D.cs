/*
 * Adds each hour's O_Q_Cef_PH into the zone's month. A final pass divides those totals by 1000
 * times O_Shon_RT, derives O_Cep_PH with the electricity coefficient and sums annual figures. A
 * second Post_Traitement_Final overload adds a group's O_Cef_BA and O_Cep_BA, weighted by the
 * group's share of the zone's O_Shon_RT.
 */
using RT2012.Sortie.RT_Data_Sortie_D;
using COMETH.Data.Sortie.Bat.Data_Zone;
using COMETH.Moteur;
using COMETH.Moteur.Constantes;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Data.Sortie.Bat.Data_Groupe;
using COMETH;

namespace RT2012.PostPro_RT
{
	class PostPro_RT_Calcul_Zone_D : COMETH_Objet
	{
		public void Post_Traitement_Horaire(RT_Data_Sortie_Zone_D aRT_Data_Sortie_Zone_D, COMETH_Data_Sortie_Zone aData_Sortie_Zone)
		{
            int i_mois = (int)Cadenceur.IMOIS.Valeur - 1;
            int HD = Cadenceur.T_Simul.Valeur;

            aRT_Data_Sortie_Zone_D.O_Cef_PH_mois[i_mois].Valeur += aData_Sortie_Zone.O_Q_Cef_PH[HD];
		}

		public void Post_Traitement_Final(RT_Data_Sortie_Zone_D aRT_Data_Sortie_Zone_D, COMETH_Data_Sortie_Zone aData_Sortie_Zone_D, RT_Data_Sortie_Groupe_D aRTData_Sortie_Groupe_D)
        {
            // Example: a group of 150 in a zone of 600 gives a weight of 0.25. Run
            // PostPro_RT_Calcul_Groupe_D.Post_Traitement_Final on the group first, so that
            // normalized figures are the ones weighted here.
            double H1 = aRTData_Sortie_Groupe_D.O_Shon_RT / aRT_Data_Sortie_Zone_D.O_Shon_RT;

            for (int i = 0; i < 12; i++)
            {
                aRT_Data_Sortie_Zone_D.O_Cep_BA_mois[i].Valeur += aRTData_Sortie_Groupe_D.O_Cep_BA_mois[i].Valeur * H1;
                aRT_Data_Sortie_Zone_D.O_Cef_BA_mois[i].Valeur += aRTData_Sortie_Groupe_D.O_Cef_BA_mois[i].Valeur * H1;
            }

            aRT_Data_Sortie_Zone_D.O_Cef_BA_annuel += aRTData_Sortie_Groupe_D.O_Cef_BA_annuel * H1;
            aRT_Data_Sortie_Zone_D.O_Cep_BA_annuel += aRTData_Sortie_Groupe_D.O_Cep_BA_annuel * H1;
        }

		public void Post_Traitement_Final(RT_Data_Sortie_Zone_D aRT_Data_Sortie_Zone_D, COMETH_Data_Sortie_Zone aData_Sortie_Zone_D)
		{
            double shon = aRT_Data_Sortie_Zone_D.O_Shon_RT;
            double SHONsurTGV = 1000.0 * shon;

            // Divides in place and adds to the annual totals, so call this once, after all hourly
            // calls.
            for (int i = 0; i < 12; i++)
            {
                aRT_Data_Sortie_Zone_D.O_Cef_PH_mois[i].Valeur /= SHONsurTGV;

                aRT_Data_Sortie_Zone_D.O_Cep_PH_mois[i].Valeur = aRT_Data_Sortie_Zone_D.O_Cef_PH_mois[i].Valeur * COMETH_Constantes.m_Coef_EP(E_Id_En_Gen.Electricite);

                aRT_Data_Sortie_Zone_D.O_Cef_PH_annuel += aRT_Data_Sortie_Zone_D.O_Cef_PH_mois[i].Valeur;
                aRT_Data_Sortie_Zone_D.O_Cep_PH_annuel += aRT_Data_Sortie_Zone_D.O_Cep_PH_mois[i].Valeur;
            }				
		}
	}
}
