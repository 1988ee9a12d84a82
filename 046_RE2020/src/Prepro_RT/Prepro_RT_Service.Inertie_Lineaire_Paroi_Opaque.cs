/*
 * Converts input records for a group's inertia, for linear thermal bridges and for opaque walls
 * into the engine's data objects. Convert_Data_Inertie chooses daily, sequential and annual
 * inertia classes from the calculation mode, the sensitivity study or the project data. It scales
 * per-area capacities and exchange surfaces by the group area, then checks that the values keep
 * their order from one period to the next. The two element converters follow the same path: reject
 * close masks on non-vertical elements, convert mask references when an engine mask collection is
 * given, look up the orientation index, then set solar factors by mode. The wall converter also
 * corrects Uk for tilt, interpolating between three surface-resistance cases. Each call builds and
 * returns a new object and throws on invalid input; none of the three methods touches fields of
 * the service.
 */
using System;
using System.Collections.Generic;
using COMETH.Data.Entree.Bat.Data_Paroi_Opaque;
using COMETH.Data.Entree.Bat.Data_Lineaire;
using COMETH.Data.Entree.Eex.Data_Masque;
using COMETH.Moteur.Constantes;
using RE2020.Entree.Eex;
using RE2020.Entree.Bat;
using RE2020.Extensions;
using RE2020.Extensions.Enums;


namespace RE2020.Prepro_RT
{
   internal partial class Prepro_RT_Service : COMETH.Moteur.COMETH_Objet
   {

      #region Conversion des données d'inertie

		#region Conversion des données d'inertie
		/// <summary>
		/// Conversion des données d'inertie
		/// </summary>
		/// <param name="a_RT_Data_Inertie">Données d'entree</param>
		/// <param name="a_Agr">Surface du groupe</param>
		/// <param name="aMode">Mode de calcul</param>
		/// <param name="aType_Etude_Sensibilite">Type d'étude de sensibilité</param>
		/// <returns>Les données en sortie</returns>
		internal COMETH.Data.Entree.Bat.Data_Inertie.COMETH_Data_Inertie Convert_Data_Inertie(RT_Data_Inertie a_RT_Data_Inertie, double a_Agr, E_Mode_de_calcul aMode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
		{
			// Built empty and filled field by field below; the method returns this instance.
			COMETH.Data.Entree.Bat.Data_Inertie.COMETH_Data_Inertie a_Data_Inertie = new COMETH.Data.Entree.Bat.Data_Inertie.COMETH_Data_Inertie();

			#region Choix des types d'inertie suivant le mode
			// Choix des types d'inertie : valeurs par défaut suivant le mode
		   E_Inertie_Quotidienne aType_Inertie_Quotidienne;
		   // Every branch of the mode chain below assigns all three classes, which the compiler
		   // requires before they are read.
		   E_Inertie_Sequentielle aType_Inertie_Sequentielle;
		   E_Inertie_Annuelle aType_Inertie_Annuelle;
			
			// Chauffage_Au_Kwh ignores the project data and forces strong daily inertia, with the
			// other two periods identical to daily.
			if (aMode == E_Mode_de_calcul.Chauffage_Au_Kwh)
         {
            aType_Inertie_Quotidienne = E_Inertie_Quotidienne.Forte;
            aType_Inertie_Sequentielle = E_Inertie_Sequentielle.Id_quotidien;
            aType_Inertie_Annuelle = E_Inertie_Annuelle.Id_quotidien;
         }
         else if (aMode == E_Mode_de_calcul.Chauffage_Debit_Fixe || aMode == E_Mode_de_calcul.Chauffage_Debit_Variable)
         {
            // Heating modes with fixed or variable flow take daily and sequential classes from the
            // project, but annual inertia is always identical to daily.
            aType_Inertie_Quotidienne = a_RT_Data_Inertie.Type_Inertie_Quotidienne;
            aType_Inertie_Sequentielle = a_RT_Data_Inertie.Type_Inertie_Sequentielle;
            aType_Inertie_Annuelle = E_Inertie_Annuelle.Id_quotidien;
         }
			else if (aMode == E_Mode_de_calcul.Clim_1_Debit_Fixe || aMode == E_Mode_de_calcul.Clim_2_Debit_Fixe)
         {
            // Cooling fixed-flow modes keep only the project's daily class; sequential and annual
            // follow daily.
            aType_Inertie_Quotidienne = a_RT_Data_Inertie.Type_Inertie_Quotidienne;
            aType_Inertie_Sequentielle = E_Inertie_Sequentielle.Id_quotidien;
            aType_Inertie_Annuelle = E_Inertie_Annuelle.Id_quotidien;
         }
			
			else
         {
				// Vérification si on est dans le cadre une étude de sensibilité
				if ((aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Clim_Debit_Fixe_Inertie_Faible) || (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Chauffage_Debit_Fixe_Inertie_Faible))
				{
					// Sensitivity studies are looked at only for modes not matched above. Both
					// low-inertia studies force light daily inertia.
					aType_Inertie_Quotidienne = E_Inertie_Quotidienne.Legere;
					aType_Inertie_Sequentielle = E_Inertie_Sequentielle.Id_quotidien;
					aType_Inertie_Annuelle = E_Inertie_Annuelle.Id_quotidien;
				}
				else if ((aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Clim_Debit_Fixe_Inertie_Forte) || (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Chauffage_Debit_Fixe_Inertie_Forte))
				{
					// Both high-inertia studies force exceptional daily and strong sequential
					// inertia.
					aType_Inertie_Quotidienne = E_Inertie_Quotidienne.Exceptionnelle;
					aType_Inertie_Sequentielle = E_Inertie_Sequentielle.Forte;
					aType_Inertie_Annuelle = E_Inertie_Annuelle.Id_quotidien;
				}
					// Sinon on utilise les données du projet
				else
				{
					// Any other study uses the project's three classes unchanged, including
					// user-defined ones.
					aType_Inertie_Quotidienne = a_RT_Data_Inertie.Type_Inertie_Quotidienne;
               aType_Inertie_Sequentielle = a_RT_Data_Inertie.Type_Inertie_Sequentielle;
               aType_Inertie_Annuelle = a_RT_Data_Inertie.Type_Inertie_Annuelle;
				}
				
         }
			#endregion
			
			// Calcul de la coefficine quotidienne
         if (aType_Inertie_Quotidienne == E_Inertie_Quotidienne.Legere)
         {
            // Fixed classes are per-area values times group area, e.g. a_Agr = 100 gives Cmq =
            // 8000 and Amq = 250.
            a_Data_Inertie.Cmq = 80d * a_Agr;
            a_Data_Inertie.Amq = 2.5 * a_Agr;
         }
         else if (aType_Inertie_Quotidienne == E_Inertie_Quotidienne.Moyenne)
         {
            a_Data_Inertie.Cmq = 110d * a_Agr;
            a_Data_Inertie.Amq = 2.5 * a_Agr;
         }
         else if (aType_Inertie_Quotidienne == E_Inertie_Quotidienne.Forte)
         {
            a_Data_Inertie.Cmq = 165d * a_Agr;
            a_Data_Inertie.Amq = 2.5 * a_Agr;
         }
         else if (aType_Inertie_Quotidienne == E_Inertie_Quotidienne.Tresforte)
         {
            a_Data_Inertie.Cmq = 260d * a_Agr;
            a_Data_Inertie.Amq = 3d * a_Agr;
         }
         else if (aType_Inertie_Quotidienne == E_Inertie_Quotidienne.Exceptionnelle)
         {
            a_Data_Inertie.Cmq = 370d * a_Agr;
            a_Data_Inertie.Amq = 3.5 * a_Agr;
         }
         else if (aType_Inertie_Quotidienne == E_Inertie_Quotidienne.Definie_par_lutilisateur)
         {
            // User-defined values are also per area and are scaled the same way.
            a_Data_Inertie.Cmq = a_RT_Data_Inertie.Cmq_surf * a_Agr;
            a_Data_Inertie.Amq = a_RT_Data_Inertie.Amq_surf * a_Agr;
         }
         // Catches a zero result, e.g. a_Agr = 0 or user-defined values of zero; later stages
         // depend on both daily values being non-zero.
         if (a_Data_Inertie.Amq == 0) throw new InputDataException("Inertie: Amq (Surface d’échange équivalente des parois opaques avec l’ambiance ramenée à la surface utile du groupe) est nulle");
         if (a_Data_Inertie.Cmq == 0) throw new InputDataException("Inertie: Cmq (Capacité thermique quotidienne du groupe ramenée à la surface utile du groupe) est nulle");
			
			// Calcul de la coefficine séquentielle
         if (aType_Inertie_Sequentielle == E_Inertie_Sequentielle.Id_quotidien)
         {
            // Identical-to-daily copies the daily capacity and surface into the sequential fields.
            a_Data_Inertie.Cms = a_Data_Inertie.Cmq;
            a_Data_Inertie.Ams = a_Data_Inertie.Amq;
         }
         else if (aType_Inertie_Sequentielle == E_Inertie_Sequentielle.Id_annuel)
         {
            a_Data_Inertie.Cms = a_Data_Inertie.Cmq;
            a_Data_Inertie.Ams = a_Data_Inertie.Amq;
         }
         else if (aType_Inertie_Sequentielle == E_Inertie_Sequentielle.Legere)
         {
            // Light sequential class, e.g. a_Agr = 100 gives Cms = 26000 and Ams = 200.
            a_Data_Inertie.Cms = 260d * a_Agr;
            a_Data_Inertie.Ams = 2d * a_Agr;
         }
         else if (aType_Inertie_Sequentielle == E_Inertie_Sequentielle.Forte)
         {
            a_Data_Inertie.Cms = 500d * a_Agr;
            a_Data_Inertie.Ams = 2.5 * a_Agr;
         }
         else if (aType_Inertie_Sequentielle == E_Inertie_Sequentielle.Tresforte)
         {
            a_Data_Inertie.Cms = 850d * a_Agr;
            a_Data_Inertie.Ams = 3d * a_Agr;
         }
         else if (aType_Inertie_Sequentielle == E_Inertie_Sequentielle.Definie_par_lutilisateur)
         {
            a_Data_Inertie.Cms = a_RT_Data_Inertie.Cms_surf * a_Agr;
            a_Data_Inertie.Ams = a_RT_Data_Inertie.Ams_surf * a_Agr;
         }
			// Dans ces modes, la surface d'échange séquentielle est égale à la surface d'échange quotidienne
         if (aMode == E_Mode_de_calcul.Chauffage_Debit_Fixe || aMode == E_Mode_de_calcul.Chauffage_Debit_Variable || aMode == E_Mode_de_calcul.Chauffage_Au_Kwh)
         {
            // In heating modes this overwrites the sequential surface with the daily one after the
            // class was applied, while Cms keeps its class value. It must run before the annual
            // block, because an annual class identical to daily copies Ams.
            a_Data_Inertie.Ams = a_Data_Inertie.Amq;
         }
			
			// Calcul de la coefficine annuelle
         if (aType_Inertie_Annuelle == E_Inertie_Annuelle.Id_quotidien || aType_Inertie_Annuelle == E_Inertie_Annuelle.Id_sequentiel)
         {
            // Both identical classes copy the sequential values, not the daily ones, so the
            // heating override of Ams also flows into Ama.
            a_Data_Inertie.Cma = a_Data_Inertie.Cms;
            a_Data_Inertie.Ama = a_Data_Inertie.Ams;
         }
         else if (aType_Inertie_Annuelle == E_Inertie_Annuelle.Faible)
         {
            // Fixed annual classes use a surface of 1 per unit area, e.g. a_Agr = 100 gives Ama =
            // 100 and Cma = 200000 for Faible.
            a_Data_Inertie.Cma = 2000d * a_Agr;
            a_Data_Inertie.Ama = 1d * a_Agr;
         }
         else if (aType_Inertie_Annuelle == E_Inertie_Annuelle.Forte)
         {
            a_Data_Inertie.Cma = 6000d * a_Agr;
            a_Data_Inertie.Ama = 1d * a_Agr;
         }
         else if (aType_Inertie_Annuelle == E_Inertie_Annuelle.Definie_par_lutilisateur)
         {
            a_Data_Inertie.Cma = a_RT_Data_Inertie.Cma_surf * a_Agr;
            a_Data_Inertie.Ama = a_RT_Data_Inertie.Ama_surf * a_Agr;
         }
			
         // The sequential period length is always the engine's conventional constant, whatever the
         // inputs.
         a_Data_Inertie.Nbj_seq = COMETH_Constantes.Nbj_seq_conventionnel;

			// RE2020 : Vérification suivant les cas ++++++++++++++++++++++++++
			if (aType_Inertie_Sequentielle != E_Inertie_Sequentielle.Id_quotidien)
			{
				// Vérification que la surface d'échange sequentielle est superieure a celle de l'inertie quotidienne
				if (a_Data_Inertie.Amq < a_Data_Inertie.Ams)
				{
					// Thrown when the sequential surface exceeds the daily one. For example, with
					// a_Agr = 100, light daily Amq = 250 against very strong sequential Ams = 300
					// fails here. In heating modes Ams was set to Amq above, so this test cannot
					// fail there.
					throw new InputDataException("Inertie du groupe (index: " + a_RT_Data_Inertie.Index.ToString() + ", nom: " + a_RT_Data_Inertie.Name + "): la surface d'échange au sens de l'inertie quotidienne est inférieure à celle de l'inertie séquentielle. Modifier la valeur de Type_Inertie_Sequentielle ou de Ams_surf.", a_RT_Data_Inertie, "Ams_surf");
				}
				// Vérification que la capacité thermique sequentielle est superieure a celle de l'inertie quotidienne
				if (a_Data_Inertie.Cmq > a_Data_Inertie.Cms)
				{
					// Thrown when the daily capacity exceeds the sequential one, e.g. exceptional
					// daily 370·a_Agr with light sequential 260·a_Agr.
					throw new InputDataException("Inertie du groupe (index: " + a_RT_Data_Inertie.Index.ToString() + ", nom: " + a_RT_Data_Inertie.Name + "): la capacité thermique quotidienne est supérieure à la capacité thermique séquentielle. Modifier la valeur de Type_Inertie_Sequentielle ou de Cms_surf.", a_RT_Data_Inertie, "Cms_surf");
				}
			}

			// Annual checks are skipped only for Id_quotidien. Id_sequentiel copied the sequential
			// values, so both tests pass by equality.
			if (aType_Inertie_Annuelle != E_Inertie_Annuelle.Id_quotidien)
			{
				// Vérification que la surface d'échange annuelle est superieure a celle de l'inertie sequentielle
				if (a_Data_Inertie.Ams < a_Data_Inertie.Ama)
				{
					// Fixed annual classes use 1·a_Agr, below every fixed sequential surface, so
					// this mostly triggers on user-defined Ama_surf values.
					throw new InputDataException("Inertie du groupe (index: " + a_RT_Data_Inertie.Index.ToString() + ", nom: " + a_RT_Data_Inertie.Name + "): la surface d'échange au sens de l'inertie séquentielle est inférieure à celle de l'inertie annuelle. Modifier la valeur de Type_Inertie_Anuelle ou de Ama_surf.", a_RT_Data_Inertie, "Ama_surf");
				}
				// Vérification que la capacité thermique annuelle est superieure a celle de l'inertie sequentielle
				if (a_Data_Inertie.Cms > a_Data_Inertie.Cma)
				{
					// E.g. user-defined sequential Cms_surf of 2500 with annual Faible (2000 per
					// unit area) throws here.
					throw new InputDataException("Inertie du groupe (index: " + a_RT_Data_Inertie.Index.ToString() + ", nom: " + a_RT_Data_Inertie.Name + "): la capacité thermique séquentielle est supérieure à la capacité thermique annuelle. Modifier la valeur de Type_Inertie_Sequentielle ou de Ams_surf.", a_RT_Data_Inertie, "Ams_surf");
				}
			}
			// vérification que les surfaces d'échange et les capacités thermiques sont non nulles pour les périodes utilisée
			if (a_Data_Inertie.Amq == 0) throw new InputDataException("Inertie du groupe (index: " + a_RT_Data_Inertie.Index.ToString() + ", nom: " + a_RT_Data_Inertie.Name + "): l'inertie quotidienne est nulle. Modifier la valeur de Type_Inertie_Quotidienne ou de Amq_surf.");
			// Sequential and annual zero checks are skipped when the period is identical to daily,
			// since those values were copied from non-zero daily ones.
			if (a_Data_Inertie.Ams == 0 && aType_Inertie_Sequentielle != E_Inertie_Sequentielle.Id_quotidien) throw new InputDataException("Inertie du groupe (index: " + a_RT_Data_Inertie.Index.ToString() + ", nom: " + a_RT_Data_Inertie.Name + "): l'inertie séquentielle est nulle. Modifier la valeur de Type_Inertie_Sequentielle ou de Ams_surf.");
			// Ama can be zero here through user-defined zero values, or through a class none of
			// the annual branches handles.
			if (a_Data_Inertie.Ama == 0 && aType_Inertie_Annuelle != E_Inertie_Annuelle.Id_quotidien) throw new InputDataException("Inertie du groupe (index: " + a_RT_Data_Inertie.Index.ToString() + ", nom: " + a_RT_Data_Inertie.Name + "):l'inertie annuelle est nulle.Modifier la valeur de Type_Inertie_Annuelle ou de Ama_surf.");

			
			
		   // The caller receives Cm/Am for all three periods plus the sequential day count.
		   return a_Data_Inertie;
		}         


		#endregion


	#endregion
		
		#region Conversion des données de Pont thermiques linéiques
		// ********************************************************************************
      /// <summary>
      /// Converti un RT_Data_Lineaire en COMETH_Data_Lineaire
      /// </summary>
      /// <param name="a_RT_Data_Lineaire"></param>
      /// <param name="a_RT_Data_Simu"></param>
      /// <param name="aCollect_Ori_Alpha">Utilisé pour les masques</param>
      /// <param name="aCollect_Ori_Beta">Utilisé pour les masques</param>	
      /// <returns></returns>
      internal COMETH.Data.Entree.Bat.Data_Lineaire.COMETH_Data_Lineaire Convert_Data_Lineaire(RT_Data_Lineaire a_RT_Data_Lineaire, RT_Data_Simu a_RT_Data_Simu, COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection, System.Collections.Generic.List<double> aCollect_Ori_Alpha, System.Collections.Generic.List<double> aCollect_Ori_Beta, double aLl, double aAlpha, double aBeta, bool aIs_Climatise)
      {
         // Filled below from the input record and the extra arguments; the orientation and length
         // come from aAlpha, aBeta and aLl, not from the record.
         COMETH_Data_Lineaire l_COMETH_Data_Lineaire = new COMETH_Data_Lineaire();
				 
			#region Tests : linaire (verticale, masque proche) -------------------
			// Only the two vertical side masks and the horizontal mask count as close masks here;
			// other mask types pass this test whatever the tilt.
			foreach (RT_Data_Masque l_RT_Data_Masque in a_RT_Data_Lineaire.Masque_Collection)
			{
				// A close mask is accepted only when aBeta is exactly 90, i.e. a vertical linear
				// element.
				if (l_RT_Data_Masque is RT_Data_Masque_Vert_Droite || l_RT_Data_Masque is RT_Data_Masque_Vert_Gauche || l_RT_Data_Masque is RT_Data_Masque_Horizontal)
				{
					if (aBeta != 90)
					{
						throw new InputDataException("Un linéaire non vertical (Beta!=90) ne peut pas être caché par un masque proche.\nSi vous utilisez un linéaire simplifié, l'utilisation des masques n'est pas autorisé.", a_RT_Data_Lineaire);
					}
				}
			}
			#endregion -----------------------------------------------------------

			// Stays null when no engine mask collection is given, so the result then carries no
			// mask references.
			int[] l_Id_Masque = null;
         // The conversion receives the line's own masks, the shared orientation lists, its angles
         // and the calculation mode, and returns the integer ids stored in Id_Mas.
         if (aCollect_COMETH_Data_Masque_Collection != null) l_Id_Masque = new PreproRTServiceMasque().Convert_Data_Masque(aCollect_COMETH_Data_Masque_Collection, a_RT_Data_Lineaire.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aAlpha, aBeta,a_RT_Data_Simu.Mode_Calcul_RT);


			#region Calcul en sortie ---------------------------------------------


			// Looks up the orientation index from the angles in the lists aCollect_Ori_Alpha and
			// aCollect_Ori_Beta.
			l_COMETH_Data_Lineaire.Id_Ori = new Outils_Data().FindOrientation(aAlpha, aBeta, aCollect_Ori_Alpha, aCollect_Ori_Beta);
         l_COMETH_Data_Lineaire.Id_Et = a_RT_Data_Lineaire.Id_Et;
         // bl is always set to 1 for converted linear elements.
         l_COMETH_Data_Lineaire.bl = 1;
         l_COMETH_Data_Lineaire.Id_Mas = l_Id_Masque;
         l_COMETH_Data_Lineaire.Ll = aLl;
         // The Linearite_0moins20 study lowers the linear transmittance by 20 %, e.g. Psil = 0.5
         // becomes 0.4.
         if (a_RT_Data_Simu.Type_Etude_Sensibilite == E_Type_Etude_Sensibilite.Linearite_0moins20)
            l_COMETH_Data_Lineaire.Psil = 0.8 * a_RT_Data_Lineaire.Psil;
         else
            l_COMETH_Data_Lineaire.Psil = a_RT_Data_Lineaire.Psil;

         // Any value other than Simplifiee counts as a detailed calculation.
         if (a_RT_Data_Lineaire.Is_Detail_Calcul == E_Simplifiee_Detaillee.Simplifiee) l_COMETH_Data_Lineaire.Is_Detail_Calcul = false;
         else l_COMETH_Data_Lineaire.Is_Detail_Calcul = true;
         // Linear elements are never vegetated here; the vegetation period bounds are zeroed to
         // match.
         l_COMETH_Data_Lineaire.Is_Vegetalise = false;
         l_COMETH_Data_Lineaire.T_Simul_Deb_V = 0;
         l_COMETH_Data_Lineaire.T_Simul_Fin_V = 0;

         // Pont thermique non végétalisé
			if ((a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Clim_1_Debit_Fixe) || (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Clim_2_Debit_Fixe))
			{
				// This standalone test sets only the annual factor for cooling fixed-flow modes.
				// The chain below handles those modes again.
				l_COMETH_Data_Lineaire.Sfl_NonVegetalise_annee = a_RT_Data_Lineaire.Sf_cl;
			}
			// Starts a separate chain: cooling fixed-flow modes reach its last branch, which sets
			// the annual factor again and also sets the summer factor.
			if (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Chauffage_Debit_Fixe || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Chauffage_Debit_Variable)
			{
				l_COMETH_Data_Lineaire.Sfl_NonVegetalise_annee = a_RT_Data_Lineaire.Sf_el;
				l_COMETH_Data_Lineaire.Sfl_NonVegetalise_ete = a_RT_Data_Lineaire.Sf_el;
			}
         else if (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Chauffage_Au_Kwh)
         {
            // Chauffage_Au_Kwh ignores the record and uses a fixed factor of 0.02 for both
            // periods.
            l_COMETH_Data_Lineaire.Sfl_NonVegetalise_annee = 0.02;
            l_COMETH_Data_Lineaire.Sfl_NonVegetalise_ete = 0.02;
         }
         else if(a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Clim_1_Debit_Fixe || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Clim_2_Debit_Fixe || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Chauffage_Semi_Calcule || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Clim_Semi_Calcule)
         {
            l_COMETH_Data_Lineaire.Sfl_NonVegetalise_annee = a_RT_Data_Lineaire.Sf_cl;
            // The non-short-circuit & evaluates both sides but gives the same result as &&. Only
            // semi-calculated modes in an air-conditioned group use the cooling factor in summer.
            // For example, Clim_1_Debit_Fixe yields Sf_cl for the year and Sf_el for summer.
            if ((a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Chauffage_Semi_Calcule || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Clim_Semi_Calcule) & aIs_Climatise)
            {
               l_COMETH_Data_Lineaire.Sfl_NonVegetalise_ete = a_RT_Data_Lineaire.Sf_cl;
            }
            else
            {
               l_COMETH_Data_Lineaire.Sfl_NonVegetalise_ete = a_RT_Data_Lineaire.Sf_el;
            }
         }
         else
            throw new InputDataException("Mode de calcul non supporté");

         // Pont thermique végétalisé
         // non déclaré en simplifié
         l_COMETH_Data_Lineaire.Sfl_Vegetalise_annee = 0.01;
         // Vegetated factors are always 0.01 for both periods, even though Is_Vegetalise is false
         // above; any mode not listed in the chain has already thrown.
         l_COMETH_Data_Lineaire.Sfl_Vegetalise_ete = 0.01;
			#endregion
			
			// Orientation, mask ids, transmittance, detail flag and solar factors are all set at
			// this point.
			return l_COMETH_Data_Lineaire;
      }
      #endregion

		
		#region Conversion des données de Paroi opaques
		// ********************************************************************************
      /// <summary>
      /// Converti un RT_Data_Paroi_Opaque en COMETH_Data_Paroi_Opaque
      /// </summary>
      /// <param name="a_RT_Data_Paroi"></param>
      /// <param name="a_RT_Data_Simu"></param>
      /// <param name="aCollect_Ori_Alpha">Utilisé pour les masques</param>
      /// <param name="aCollect_Ori_Beta">Utilisé pour les masques</param>	
      /// <returns></returns>
      internal COMETH.Data.Entree.Bat.Data_Paroi_Opaque.COMETH_Data_Paroi_Opaque Convert_Data_Paroi_Opaque(RT_Data_Paroi_Opaque a_RT_Data_Paroi, RT_Data_Simu a_RT_Data_Simu, COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection, System.Collections.Generic.List<double> aCollect_Ori_Alpha, System.Collections.Generic.List<double> aCollect_Ori_Beta, bool aIs_Climatise)
      {
         // Index is copied first so the wall's result keeps the input wall's index.
         COMETH_Data_Paroi_Opaque l_COMETH_Data_Paroi_Opaque = new COMETH_Data_Paroi_Opaque();
         l_COMETH_Data_Paroi_Opaque.Index = a_RT_Data_Paroi.Index;


         #region Tests parois horizontales et masque------------------------------------------------------
         // Same close-mask rule as for linear elements, but it uses the wall's own Beta and walks
         // the collection by index.
         for (int i = 0; i < a_RT_Data_Paroi.Masque_Collection.Count; i++)
         {
            if (a_RT_Data_Paroi.Masque_Collection.GetItem(i) is RT_Data_Masque_Vert_Droite ||
               a_RT_Data_Paroi.Masque_Collection.GetItem(i) is RT_Data_Masque_Vert_Gauche ||
               a_RT_Data_Paroi.Masque_Collection.GetItem(i) is RT_Data_Masque_Horizontal)
            {
               if (a_RT_Data_Paroi.Beta != 90)
               {
                  throw new InputDataException("Une paroi opaque non verticale (Beta!=90) ne peut pas être cachée par un masque proche.", a_RT_Data_Paroi);
               }
            }
         }
         #endregion -------------------------------------------------------------------------------------


         // Null unless an engine mask collection is supplied; the wall's own Alpha and Beta select
         // the masking geometry.
         int[] l_Id_Masque = null;
			if (aCollect_COMETH_Data_Masque_Collection != null) l_Id_Masque = new PreproRTServiceMasque().Convert_Data_Masque(aCollect_COMETH_Data_Masque_Collection, a_RT_Data_Paroi.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, a_RT_Data_Paroi.Alpha, a_RT_Data_Paroi.Beta, a_RT_Data_Simu.Mode_Calcul_RT);

         // The orientation index comes from the same lists passed to the mask conversion.
         l_COMETH_Data_Paroi_Opaque.Id_Ori = new Outils_Data().FindOrientation(a_RT_Data_Paroi.Alpha, a_RT_Data_Paroi.Beta, aCollect_Ori_Alpha, aCollect_Ori_Beta);

         #region Calcul de Uk_Beta

         // Transmittances recomputed for vertical (0), upward (30) and downward (150) heat flow by
         // swapping the combined surface resistance.
         double Uk_Beta_0 = 0;
         double Uk_Beta_30 = 0;
         double Uk_Beta_150 = 0;

         double R_si;
         double U_k;

         // Both named wall/ceiling sensitivity studies lower the declared Uk by 10 % before any
         // further use.
         if (a_RT_Data_Simu.Type_Etude_Sensibilite == E_Type_Etude_Sensibilite.Sensib_Mur_M20_Plafond_M10 || a_RT_Data_Simu.Type_Etude_Sensibilite == E_Type_Etude_Sensibilite.Sensib_Mur_Paroi_Plafond_M10)
            U_k = 0.9 * a_RT_Data_Paroi.Uk;
         else
            U_k = a_RT_Data_Paroi.Uk;

         // Subtracts the surface-resistance sum for the declared wall type from 1/U_k, leaving the
         // resistance of the layers alone. Example for a Mur with U_k = 0.5: 2 − 0.17 gives R_si =
         // 1.83. An unlisted type gives R_si = 0. U_k = 0 makes the double division infinite, so
         // every Uk_Beta becomes 0.
         switch (a_RT_Data_Paroi.Type_Paroi_Inclk)
         {
            case E_Type_Paroi_Inclk.Mur: R_si = (1 / U_k) - 0.17; break;
            case E_Type_Paroi_Inclk.Plafond: R_si = (1 / U_k) - 0.14; break;
            case E_Type_Paroi_Inclk.Plancher: R_si = (1 / U_k) - 0.21; break;
            default: R_si = 0; break;
         }

         // Continuing the example: Uk_Beta_0 = 0.5, Uk_Beta_30 = 1/1.97 ≈ 0.508 and Uk_Beta_150 =
         // 1/2.04 ≈ 0.490.
         Uk_Beta_0 = 1 / (R_si + 0.17);
         Uk_Beta_30 = 1 / (R_si + 0.14);
         Uk_Beta_150 = 1 / (R_si + 0.21);

         // Beta bands are [0,30) upward, [60,120) vertical and [150,180] downward, with linear
         // blends in between. At Beta = 30 the first formula gives Uk_Beta_30, and at 60 it gives
         // Uk_Beta_0. With the example, Beta = 45 gives about 0.504. A Beta outside 0–180 leaves
         // Uk_Beta unset by this code.
         if (a_RT_Data_Paroi.Beta < 30 && a_RT_Data_Paroi.Beta >= 0)
            l_COMETH_Data_Paroi_Opaque.Uk_Beta = Uk_Beta_30;
         else if (a_RT_Data_Paroi.Beta < 60 && a_RT_Data_Paroi.Beta >= 30)
            l_COMETH_Data_Paroi_Opaque.Uk_Beta = ((Uk_Beta_0 - Uk_Beta_30) * a_RT_Data_Paroi.Beta + (60 * Uk_Beta_30 - 30 * Uk_Beta_0)) / 30;
         else if (a_RT_Data_Paroi.Beta < 120 && a_RT_Data_Paroi.Beta >= 60)
            l_COMETH_Data_Paroi_Opaque.Uk_Beta = Uk_Beta_0;
         else if (a_RT_Data_Paroi.Beta < 150 && a_RT_Data_Paroi.Beta >= 120)
            l_COMETH_Data_Paroi_Opaque.Uk_Beta = ((Uk_Beta_150 - Uk_Beta_0) * a_RT_Data_Paroi.Beta + (150 * Uk_Beta_0 - 120 * Uk_Beta_150)) / 30;
         else if (a_RT_Data_Paroi.Beta <= 180 && a_RT_Data_Paroi.Beta >= 150)
            l_COMETH_Data_Paroi_Opaque.Uk_Beta = Uk_Beta_150;

         #endregion


         // Heating fixed- and variable-flow modes use the Sf_ek and Sfe_Vk values for both the
         // year and summer.
         if (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Chauffage_Debit_Fixe || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Chauffage_Debit_Variable )
         {
            l_COMETH_Data_Paroi_Opaque.Sfk_annee = a_RT_Data_Paroi.Sf_ek;
            l_COMETH_Data_Paroi_Opaque.Sfk_ete = a_RT_Data_Paroi.Sf_ek;

            l_COMETH_Data_Paroi_Opaque.Sf_Vk_annee = a_RT_Data_Paroi.Sfe_Vk;
            l_COMETH_Data_Paroi_Opaque.Sf_Vk_ete = a_RT_Data_Paroi.Sfe_Vk;
         }
         else if(a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Clim_1_Debit_Fixe || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Clim_2_Debit_Fixe || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Chauffage_Semi_Calcule || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Clim_Semi_Calcule)
         {
            // As for linear elements, a semi-calculated mode in an air-conditioned group takes
            // annual factors from the cooling values and summer factors from Sf_ek and Sfe_Vk.
            // Every other mode in this branch uses the cooling values for both periods.
            if ((a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Chauffage_Semi_Calcule || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Clim_Semi_Calcule) & aIs_Climatise)
            {
               l_COMETH_Data_Paroi_Opaque.Sfk_annee = a_RT_Data_Paroi.Sf_ck;
               l_COMETH_Data_Paroi_Opaque.Sfk_ete = a_RT_Data_Paroi.Sf_ek;
               l_COMETH_Data_Paroi_Opaque.Sf_Vk_annee = a_RT_Data_Paroi.Sfc_Vk;
               l_COMETH_Data_Paroi_Opaque.Sf_Vk_ete = a_RT_Data_Paroi.Sfe_Vk;
            }
            else
            {
               l_COMETH_Data_Paroi_Opaque.Sfk_annee = a_RT_Data_Paroi.Sf_ck;
               l_COMETH_Data_Paroi_Opaque.Sfk_ete = a_RT_Data_Paroi.Sf_ck;
               l_COMETH_Data_Paroi_Opaque.Sf_Vk_annee = a_RT_Data_Paroi.Sfc_Vk;
               l_COMETH_Data_Paroi_Opaque.Sf_Vk_ete = a_RT_Data_Paroi.Sfc_Vk;
            }
         }

         else if(a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Chauffage_Au_Kwh)
         {
            // In Chauffage_Au_Kwh mode, walls other than floors get fixed factors of 0.02, while
            // floors get zero solar factors.
            if (a_RT_Data_Paroi.Type_Paroi_Inclk != E_Type_Paroi_Inclk.Plancher)
            {
               l_COMETH_Data_Paroi_Opaque.Sfk_annee = 0.02;
               l_COMETH_Data_Paroi_Opaque.Sfk_ete = 0.02;

               l_COMETH_Data_Paroi_Opaque.Sf_Vk_annee = 0.02;
               l_COMETH_Data_Paroi_Opaque.Sf_Vk_ete = 0.02;
            }
            else
            {
               l_COMETH_Data_Paroi_Opaque.Sfk_annee = 0;
               l_COMETH_Data_Paroi_Opaque.Sfk_ete = 0;

               l_COMETH_Data_Paroi_Opaque.Sf_Vk_annee = 0;
               l_COMETH_Data_Paroi_Opaque.Sf_Vk_ete = 0;
            }
         }

         else
            throw new NotSupportedException("Mode de calcul non supporté");

         // Only modes handled above get here; any other mode has thrown NotSupportedException,
         // whereas the linear converter throws InputDataException in that case.
         l_COMETH_Data_Paroi_Opaque.Id_Et = a_RT_Data_Paroi.Id_Et;
         l_COMETH_Data_Paroi_Opaque.Ak = a_RT_Data_Paroi.Ak;
         l_COMETH_Data_Paroi_Opaque.Alpha = a_RT_Data_Paroi.Alpha;
         l_COMETH_Data_Paroi_Opaque.Beta = a_RT_Data_Paroi.Beta;
         l_COMETH_Data_Paroi_Opaque.Id_Mas = l_Id_Masque;
         l_COMETH_Data_Paroi_Opaque.Type_Paroi_Inclk = a_RT_Data_Paroi.Type_Paroi_Inclk;

         // Vegetated only when the input says Oui; the vegetation period bounds are copied as
         // given, whether or not the wall is vegetated.
         l_COMETH_Data_Paroi_Opaque.Is_Vegetalise = a_RT_Data_Paroi.Is_Vegetalise == RT_Oui_Non.Oui;
         l_COMETH_Data_Paroi_Opaque.T_Simul_Deb_V = a_RT_Data_Paroi.T_Simul_Deb_V;
         l_COMETH_Data_Paroi_Opaque.T_Simul_Fin_V = a_RT_Data_Paroi.T_Simul_Fin_V;
						
			// The returned object holds geometry, mask ids, tilt-corrected Uk and mode-dependent
			// solar factors.
			return l_COMETH_Data_Paroi_Opaque;
      }
      #endregion
   }
}
