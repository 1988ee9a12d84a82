/*
 * Computes, once per simulation hour, what a mixed inter-group network serving ECS and heating
 * across Nb_Mod modules draws from its primary side. It writes the totals to the parent mixed
 * engine and to the associated ECS engine. Init_OnNewHour reads the parent's mixed data, the ECS
 * groups of MonMoteurAssocieECS and the heating groups of the regulation engine, then follows the
 * direct or indirect path chosen by Id_Fonction. Intermediate results stay in instance fields so
 * the debug writers can dump them afterwards. MonObjetParent, the data object,
 * MonMoteurAssocieECS, List_Gr and B2nd must all be in place before the first hourly call.
 */
using System.ComponentModel.Composition;
using RT2012.Extensions;
using RT2012.Extensions.Base;
using RT2012.Extensions.Distribution_Groupe;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using RT2012.Extensions.Emetteur;
using RT2012.Extensions.EspaceTampon;
using RT2012.Extensions.Distribution_Groupe_Chaud;
using RT2012.Extensions.Distribution_Intergroupe;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Xml.Linq;
using System.Globalization;
using System.IO;
using RT2012.Extensions.Distribution_Groupe_ECS;
using T5_Elvilio_ModuleAppartement;
using RT2012.Extensions.Enums;

namespace T5_Elvilio_ModuleAppartement
{
	/// <summary>
	/// Heating-side engine of a mixed ECS and heating network. The hourly work is in
	/// Init_OnNewHour, which has an event-handler signature but ignores both sender and e.
	/// Phi_Sys_Prim, Phi_Aux_Vc, Phi_Pertes_Vc, Waux and Theta_moy are outputs of that method,
	/// while List_Gr and B2nd are inputs it reads. The debug writers format the fields it leaves
	/// behind, as tab-separated text lines or as rows of the shared Debogage XML workbook.
	/// </summary>
	public class ModuleAppartementRT2012ChaudMoteur : IMoteur_Distribution_Intergroupe_Chaud_Extension
	{

		#region Variables privées
		/// <summary>
		/// Données
		/// </summary>
		private ModuleAppartementRT2012ChaudData _ModuleAppartementChaudRT2012Data;

		/// <summary>
		/// Moteur Gestion régulation distribution intergroupe chaud
		/// </summary>
		private ModuleAppartementRT2012ChaudMoteurGestRegDistribInterGpe m_Ges_Reg_Primaire_Chaud;

		/// <summary>
		/// Moteur ecs associé au moteur chaud
		/// </summary>
		public ModuleAppartementRT2012ECSMixteMoteur MonMoteurAssocieECS;
		/// <summary>
		/// Records whether this engine sits in a mixed distribution, and keeps the parent engine
		/// that Init_OnNewHour and the debug writers read from. ObjetParent is stored untyped, but
		/// every later use casts it to ModuleAppartementRT2012MixteMoteur with as. A parent of any
		/// other type therefore makes those methods throw on their first parent access.
		/// </summary>
		public ModuleAppartementRT2012ChaudMoteur(bool bMixte, object ObjetParent)
		{
			// Each constructor creates the regulation engine, so Ges_Reg_Primaire_Chaud is
			// non-null right after construction. Both constructors also give it the
			// Reseau_Distribution_Fictif primary type.
			m_Ges_Reg_Primaire_Chaud = new ModuleAppartementRT2012ChaudMoteurGestRegDistribInterGpe();
			m_Ges_Reg_Primaire_Chaud.Type_Prim = RT_Type_2nd.Reseau_Distribution_Fictif;
			DansUneDistribMixte = bMixte;
			// Only a mixed engine allocates its own ModuleAppartementRT2012ChaudData. Otherwise
			// the backing field stays null, and Data, Index, Init and Init_OnNewHour throw until a
			// ModuleAppartementRT2012ChaudData is assigned through the Data setter. A
			// ModuleAppartementRT2012MixteData cannot serve as that first assignment, because that
			// branch of the setter writes into an existing object.
			if (bMixte)
			{

				_ModuleAppartementChaudRT2012Data = new ModuleAppartementRT2012ChaudData();

			}
			// No member of this class changes the parent after construction, so the engine stays
			// bound to the parent it was built with.
			MonObjetParent = ObjetParent;
		}

		/// <summary>
		/// True only when the two-argument constructor received bMixte true. Only the finalizer
		/// reads it, to decide whether to drop the data reference.
		/// </summary>
		private bool DansUneDistribMixte;
		#region Fichier Debbug
		private int Compteur_Fichier_Excel_Seb;
		private int Compteur_Fichier_Excel_Chc;
		#endregion
		
		#region Variables privées localess utilisées tout au long du calcul d'intergpe mixte
		/// <summary>
		/// Quadratic coefficients giving UA_HX_ECS_mod from P_ECS_mod. Par_Defaut loads the fixed
		/// default triple, and Declare loads 0.8 times the declared a, b and c. Any other status
		/// leaves whatever the fields already held, which is zero before the first assignment.
		/// </summary>
		double a_ecs;
		double b_ecs;
		double c_ecs;
		/// <summary>
		/// Same role for the heating exchanger, loaded from a_CH, b_CH and c_CH under Declare. Only
		/// the indirect path assigns or reads them; the direct path computes heating without an
		/// exchanger curve.
		/// </summary>
		double a_ch;
		double b_ch;
		double c_ch;
		/// <summary>
		/// Fixed at 0.8 on both paths, and used only as the numerator of H_module.
		/// </summary>
		double S_Module;
		/// <summary>
		/// Per-module ECS flow, fixed at 0.720. q_ECS multiplies it by Nb_Mod, so 10 modules give
		/// 7.2 and 0 modules give 0.
		/// </summary>
		double q_ECS_Mod;
		double q_ECS;
		/// <summary>
		/// ECS power the exchangers must supply over the hour. It is zero when the ECS groups
		/// report no need, because Theta_2nd_e then equals Temp_Eau. Whether it is positive gates
		/// the UA curve, the Newton solve and Temps_ECS.
		/// </summary>
		double P_ECS;
		/// <summary>
		/// Heating power, assigned only on the indirect path, where it is copied from Phi_ds_req.
		/// After a direct-path hour its debug column therefore shows the last indirect value, or
		/// zero if that path never ran.
		/// </summary>
		double P_CH;
		/// <summary>
		/// ECS target temperature for the hour: the mean of the ECS groups' theta_2nd_e weighted by
		/// their Phi_Sys_2nd_Ecs. When those weights sum to zero or less, Temp_Eau is used instead.
		/// </summary>
		double Theta_2nd_e;
		/// <summary>
		/// P_ECS shared equally over Nb_Mod modules. It is forced to 0 when Nb_Mod is not positive,
		/// so no division by zero occurs there.
		/// </summary>
		double P_ECS_mod;
		/// <summary>
		/// Exchange coefficient of one module's ECS exchanger, taken from the quadratic in
		/// P_ECS_mod. It is zero when there is no ECS power, and in that case the Newton solve that
		/// divides by it is skipped.
		/// </summary>
		double UA_HX_ECS_mod;
		/// <summary>
		/// Per-module heating power and heating exchanger coefficient. They mirror P_ECS_mod and
		/// UA_HX_ECS_mod, and only the indirect path assigns them.
		/// </summary>
		double P_CH_mod;
		double UA_HX_CH_mod;
		/// <summary>
		/// Target log-mean temperature difference: the per-module power divided by the per-module
		/// UA. The ECS and heating solves share it, so after an indirect hour it holds the heating
		/// value.
		/// </summary>
		double DTLM;
		/// <summary>
		/// Temperature differences at the two ends of the counterflow pairing. Delta_Te is fixed
		/// from known temperatures. Delta_Ts is the unknown that the Newton loops adjust until the
		/// log-mean of the pair matches DTLM. Both fields keep the last solve's values.
		/// </summary>
		double Delta_Te;
		double Delta_Ts;
		/// <summary>
		/// Primary temperatures on the ECS and heating legs. Both inlets equal Theta_In_Prim_Nom
		/// after its 75 and 50 adjustments. The outlets come from a Newton solve, from the
		/// secondary returns, or from the inlet minus Delta_reseau_mixte_maintien_temperature.
		/// </summary>
		double Theta_in_prim_ECS;
		double Theta_out_prim_ECS;
		double Theta_in_prim_CH;
		double Theta_out_prim_CH;
		/// <summary>
		/// Primary flow through the ECS leg while ECS runs: P_ECS divided by 1163 times the gap
		/// between inlet and outlet.
		/// </summary>
		double q_prim_ECS;
		/// <summary>
		/// The flow already divides by 1163 times the gap, so multiplying those back leaves P_ECS
		/// times Temps_ECS. That equals the summed ECS need whenever P_ECS is positive and the gap
		/// is non-zero.
		/// </summary>
		double Q_prim_ECS;
		/// <summary>
		/// Primary heating energy. The direct path takes Phi_ds_req as it is, while the indirect
		/// path uses P_CH times Temps_CH. Whether this is zero decides, at the end of the hour,
		/// which engine reports the totals.
		/// </summary>
		double Q_prim_CH;
		/// <summary>
		/// Share of the hour during which the ECS exchangers run: the needs divided by P_ECS. For
		/// example, 94,203 over 376,812 gives 0.25. Nothing clamps it to 1.
		/// </summary>
		double Temps_ECS;
		/// <summary>
		/// Standby values for the ECS leg when it serves no draw. The flow comes from the
		/// maintenance setting or from q_Resid, the inlet is Theta_In_Prim_Nom, and the outlet is
		/// the maintenance setting or the inlet minus the network delta. The energy term is set to
		/// 0 on both paths.
		/// </summary>
		double q_prim_statique_ECS;
		double Theta_out_prim_statique_ECS;
		double Theta_in_prim_statique_ECS;
		double Q_prim_statique_ECS;
		/// <summary>
		/// Heating-leg counterparts of the static ECS values. Only the indirect path assigns them;
		/// the direct path carries heating flow through q_prim_chauffage alone.
		/// </summary>
		double q_prim_statique_CH;
		double Theta_out_prim_statique_CH;
		double Theta_in_prim_statique_CH;
		double Q_prim_statique_CH;
		/// <summary>
		/// Static fractions: one minus Temps_ECS for the ECS leg, and one minus Temps_CH for the
		/// heating leg, which only the indirect path sets. Temps_statique is the share of the hour
		/// with neither service running, floored at 0. It weights the static flow in q_moyen and
		/// P_Aux_Arret in the auxiliary energy.
		/// </summary>
		double Temps_statique_ECS;
		double Temps_statique_CH;
		double Temps_statique;
		/// <summary>
		/// Fixed exchanger surface of 0.3. Combined with R_si and the insulation resistance, it
		/// gives H_ech_ECS and H_ech_CH.
		/// </summary>
		double S_ech;
		/// <summary>
		/// Insulation resistance of each exchanger: Ep_Iso divided by Lambda_Iso, or 0 when the
		/// conductivity cannot be used. Only the indirect path assigns R_ech_CH.
		/// </summary>
		double R_ech_ECS;
		double R_ech_CH;
		/// <summary>
		/// Fixed at 0.13. It is added once to each exchanger resistance and twice to R_Module in
		/// H_module.
		/// </summary>
		double R_si;
		/// <summary>
		/// Loss conductances of the module. H_ech_ECS and H_ech_CH belong to the exchangers, and
		/// H_ECS, H_mixte and H_chauffage are U times L of each pipe leg. H_module appears in the
		/// divisor of every Phi_module term.
		/// </summary>
		double H_ech_ECS;
		double H_ech_CH;
		double H_ECS;
		double H_mixte;
		double H_chauffage;
		double H_module;
		/// <summary>
		/// Module losses per operating regime, already multiplied by Nb_Mod and by that regime's
		/// time fraction. Phi_module is their sum and feeds both Phi_Sys_Prim and Phi_recup.
		/// </summary>
		double Phi_module;
		double Phi_module_ECS;
		double Phi_module_statique;
		double Phi_module_CH;
		double Phi_module_ECS_CH;
		/// <summary>
		/// Mean primary temperatures, each the average of one inlet and one outlet. The mixed
		/// values take the larger of the two legs sharing the mixed pipe in a given regime.
		/// </summary>
		double Theta_moy_ECS;
		double Theta_moy_CH;
		double Theta_moy_mixte_ECS_CH;
		double Theta_moy_statique_mixte;
		double Theta_moy_statique_CH;
		double Theta_moy_statique_ECS;
		/// <summary>
		/// Air temperature around the modules: Theta_vc when Id_Position is Dans_Volume_Chauffe,
		/// otherwise Theta_hvc.
		/// </summary>
		double Theta_amb;
		/// <summary>
		/// Set to 20 every time it is assigned.
		/// </summary>
		double Theta_vc;
		/// <summary>
		/// Blend of Theta_vc and the outside temperature, weighted by B2nd. For example, B2nd 0.4
		/// with 0 outside gives 0.4 × 20 + 0.6 × 0 = 8.
		/// </summary>
		double Theta_hvc;
		double Theta_moy_statique;
		/// <summary>
		/// Time-weighted primary flow over the four regimes. It drives Mod_circ in the two
		/// variable-speed modes, and zeroes the gaine losses when it is exactly 0.
		/// </summary>
		double q_moyen;
		/// <summary>
		/// Auxiliary energy of the modules, per module and for all Nb_Mod modules. The running
		/// fractions use P_Aux_Fct and the static fraction uses P_Aux_Arret.
		/// </summary>
		double C_aux_gene;
		double C_aux_gene_mod;
		/// <summary>
		/// Heat recovered into the heated volume: half the auxiliary energy plus the module losses,
		/// or 0 when the modules are placed elsewhere.
		/// </summary>
		double Phi_recup;
		double Phi_recup_mod;
		double q_ds_nom_ch;
		/// <summary>
		/// Primary flow for heating. On the direct path, each group's Qeff is scaled so that the
		/// primary gap from Theta_In_Prim_Nom down to the return carries the same heat as the
		/// secondary gap. On the indirect path it is P_CH divided by 1163 times the heating gap.
		/// </summary>
		double q_prim_chauffage;
		/// <summary>
		/// Regime fractions: Temps_ECS_CH when both services run, Temps_ECS_seule and Temps_CH_seul
		/// when one runs alone. The two "alone" fractions are floored at 0, but Temps_CH itself can
		/// go negative under Pas_De_Production_ECS_Et_CH.
		/// </summary>
		double Temps_ECS_CH;
		double Temps_CH;
		double Temps_ECS_seule;
		double Temps_CH_seul;
		/// <summary>
		/// Extra losses of the MTA gaines inside and outside the heated volume. They are added into
		/// Phi_Pertes_Vc and into the parent's Phi_pertes_hvc.
		/// </summary>
		double phi_pertes_vc_gaines_MTA;
		double phi_pertes_hvc_gaines_MTA;
		/// <summary>
		/// Total ECS need, summed only on the direct path. The indirect path sums into a local
		/// instead, so this field and its debug column keep the last direct-path value.
		/// </summary>
		double somme_besoins;
		#endregion

		object MonObjetParent;
		#endregion
		#region Constructeur/Destructeur
		/// <summary>
		/// Leaves the data object and MonObjetParent null and DansUneDistribMixte false. An
		/// instance built this way needs a ModuleAppartementRT2012ChaudData assigned through Data
		/// before Data or Index can be read. Since nothing can set the parent afterwards,
		/// Init_OnNewHour and the writers that read the parent throw on such an instance.
		/// </summary>
		public ModuleAppartementRT2012ChaudMoteur()
		{
			m_Ges_Reg_Primaire_Chaud = new ModuleAppartementRT2012ChaudMoteurGestRegDistribInterGpe();
			m_Ges_Reg_Primaire_Chaud.Type_Prim = RT_Type_2nd.Reseau_Distribution_Fictif;
		}

		/// <summary>
		/// Finalizer that drops the reference to the regulation engine. It drops the reference to
		/// the data object only when DansUneDistribMixte is true.
		/// </summary>
		~ModuleAppartementRT2012ChaudMoteur()
		{

			m_Ges_Reg_Primaire_Chaud = null;
			if (DansUneDistribMixte)
				_ModuleAppartementChaudRT2012Data = null;
		}
		#endregion

		#region IMoteur_Distribution_Intergroupe_Chaud Members

		/// <summary>
		/// Données de la distribution chaud
		/// </summary>
		public NORBEMEX_Data_Distribution_Intergroupe_Chaud Data
		{
			// Every read marks the first heating distribution as connected, with IdBoucheConduit
			// 1, before returning the data. The read therefore needs a backing object with at
			// least one entry in Dist_Second_Chaud_Collection. Every member that goes through Data
			// repeats this write, including Init_OnNewHour and the Chc debug writers.
			get { _ModuleAppartementChaudRT2012Data.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection[0].IsConnectedToBoucheConduit = true;
			_ModuleAppartementChaudRT2012Data.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection[0].IdBoucheConduit = 1;
			return _ModuleAppartementChaudRT2012Data; }
			set{
			  // The ModuleAppartementRT2012ChaudData check runs first: such a value replaces the
			  // backing object outright and ends the setter.
			  if (value is ModuleAppartementRT2012ChaudData) {
				  _ModuleAppartementChaudRT2012Data = (ModuleAppartementRT2012ChaudData)value;
				  return;
			  }
			  // Mixed data is not stored. Only Ges_Reg_Primaire_Chaud, Id_Gen, Type_Prim and Name
			  // are copied into the existing backing object, which must already exist. A value of
			  // any other type is silently ignored.
			  if (value is ModuleAppartementRT2012MixteData) {
				  _ModuleAppartementChaudRT2012Data.Ges_Reg_Primaire_Chaud = (value as ModuleAppartementRT2012MixteData).Ges_Reg_Primaire_Chaud;
				  _ModuleAppartementChaudRT2012Data.Id_Gen = (value as ModuleAppartementRT2012MixteData).Id_Gen;
				  _ModuleAppartementChaudRT2012Data.Type_Prim = (value as ModuleAppartementRT2012MixteData).Type_Prim;
				  _ModuleAppartementChaudRT2012Data.Name = (value as ModuleAppartementRT2012MixteData).Name;
			  }
			   	   }
		}

		/// <summary>
		/// Indice de distribution ppale chaud
		/// </summary>
		public int Index
		{
			// Forwards to the backing data object, so it needs that object to exist just as Data
			// does.
			get { return _ModuleAppartementChaudRT2012Data.Index; }
			set { _ModuleAppartementChaudRT2012Data.Index = value; }
		}

		/// <summary>
		/// Gestion regulation
		/// </summary>
		public IMoteur_Gestion_Regulation_Intergroupe_Chaud Ges_Reg_Primaire_Chaud
		{
			// Returns the concrete regulation engine typed as the interface. The setter casts back
			// to the concrete class, so assigning another implementation of the interface throws
			// InvalidCastException.
			get { return m_Ges_Reg_Primaire_Chaud; }
			set { m_Ges_Reg_Primaire_Chaud = (ModuleAppartementRT2012ChaudMoteurGestRegDistribInterGpe)value; }
		}

		/// <summary>
		/// Initialisation du modèle
		/// </summary>
		public void Init()
		{
			int numGpe = m_Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Count;
			int numGpeData = Data.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Count;
			// Reading Data has already set IsConnectedToBoucheConduit and IdBoucheConduit on the
			// first distribution; this assignment repeats the first of those.
			Data.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection[0].IsConnectedToBoucheConduit = true;
		}

		/// <summary>
		/// ID d'espace de la distribution ppale chaud 
		/// </summary>
		public int Id_Et { get; set; }

		/// <summary>
		/// Liste des groupes pris en compte pour la distribution ppale chaud
		/// </summary>
		public List<int> List_Gr { get; set; }

		/// <summary>
		/// Puissance auxilliare VC
		/// </summary>
		public double Phi_Aux_Vc { get; set; }

		/// <summary>
		/// Pertes distribution  VC
		/// </summary>
		public double Phi_Pertes_Vc { get; set; }

		/// <summary>
		/// Puissance a fournir au système primaire
		/// </summary>
		public double Phi_Sys_Prim { get; set; }

		/// <summary>
		/// Run
		/// </summary>
		public void Run()
		{
		}

		/// <summary>
		/// Température de l'eau
		/// </summary>
		public double Theta_moy { get; private set; }

		/// <summary>
		/// WAux
		/// </summary>
		public double Waux { get; set; }

		/// <summary>
		/// B2ND Coefficient de transmission entre le hors volume chauffé et l'extérieur bsec
		/// </summary>
		public double B2nd { get; set; }

		/// <summary>
		/// Set to 1 at the start of every Init_OnNewHour call; no member of this class assigns any
		/// other value.
		/// </summary>
		public int Aut_Ch_Eff { get; set; }

		/// <summary>
		/// Initialisation de début du pas de temps
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		public void Init_OnNewHour(object sender, EventArgs e)
		{
			// Runs the whole hourly computation. Inputs come from the parent mixed engine, the
			// regulation engine and MonMoteurAssocieECS. Results go to this engine's output
			// properties, to the parent's Theta_out_prim, Mod_circ, Mod_pertes_mixte,
			// Phi_pertes_hvc, Phi_aux_vc and Q_sys, and possibly to the ECS engine. Most
			// intermediate values live in fields, so a path that is skipped leaves the previous
			// hour's values in place.
			IMoteur_Gestion_Regulation_Intergroupe_Chaud monMoteur = Ges_Reg_Primaire_Chaud;
			NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud data = Data.Ges_Reg_Primaire_Chaud;

			Aut_Ch_Eff = 1;

			int i;

			#region Appel données
			// The parent must be a ModuleAppartementRT2012MixteMoteur whose Data is a
			// ModuleAppartementRT2012MixteData. Otherwise an as-cast yields null, and this line or
			// the next throws. The clamps below write into data_gen.Theta_In_Prim_Nom, and every
			// later use in this method, including Theta_moy, sees the adjusted value.
			ModuleAppartementRT2012MixteData data_gen = (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Data as ModuleAppartementRT2012MixteData;
			#endregion
			#region Intergpe mixte (fonction ECS + chauffage) direct
			// Direct path: heating has no exchanger curve, so the heating outlet is simply the
			// flow-weighted secondary return. If Id_Fonction matches neither this value nor the
			// indirect one, both blocks are skipped. The finalisation then works from whatever the
			// fields and the parent held before.
			if (data_gen.Id_Fonction == ModuleAppartementRT2012MixteData.E_Fonctionnement_Reseau_Intergroupe_Mixte.Fonctionnement_ECS_Chauffage_Direct)
			{
				#region Echangeur ECS
				// With default exchanger data, the built-in coefficients are used and
				// Theta_In_Prim_Nom is raised to at least 75: an input of 70 becomes 75, while 80
				// stays 80. Declared data uses 0.8 times the declared a, b and c, and leaves the
				// inlet alone apart from the 50 floor below.
				if (data_gen.Statut_Donnees_Echangeur_ECS == ModuleAppartementRT2012MixteData.E_Statut_Donnees_Echangeur_ECS.Par_Defaut)
				{
					//Coefficients de la puissance fournie à l'eau froide en fonction de l'écart moyen en température entre température de l'eau et température de départ du réseau intergpe mixte direct
					a_ecs = -0.000000955020;
					b_ecs = 0.079436630;
					c_ecs = -407.54714;
					//Température d'entrée du réseau tampon mixte au démarrage en chaud (chauffage ou ECS)
					data_gen.Theta_In_Prim_Nom = Math.Max(75.0, data_gen.Theta_In_Prim_Nom);
				}
				else if (data_gen.Statut_Donnees_Echangeur_ECS == ModuleAppartementRT2012MixteData.E_Statut_Donnees_Echangeur_ECS.Declare)
				{
					a_ecs = data_gen.a * 0.8;
					b_ecs = data_gen.b * 0.8;
					c_ecs = data_gen.c * 0.8;
				}

				// The floor applies after either status: an inlet of 45 becomes 50. Under default
				// data it cannot trigger, since the value is already at least 75.
				if (data_gen.Theta_In_Prim_Nom < 50.0)
				{
					//Température d'entrée du réseau tampon mixte au démarrage en chaud (chauffage ou ECS)
					data_gen.Theta_In_Prim_Nom = 50.0;
				}
				//Débit d'ECS calculé
				q_ECS_Mod = 0.720;

				// Total ECS flow for all modules, e.g. 0.720 × 10 = 7.2. MonMoteurAssocieECS must
				// be set before this block, since its groups are read next.
				q_ECS = q_ECS_Mod * data_gen.Nb_Mod;
				double d = 0;
				somme_besoins = 0;
				// Weighted mean of the groups' ECS temperatures. Groups needing 1000 at 55 and
				// 3000 at 60 give (55,000 + 180,000) / 4000 = 58.75. A group with zero need adds
				// nothing to either sum.
				foreach (IMoteur_Distribution_Groupe_ECS dist in MonMoteurAssocieECS.Dist_Second_ECS_Collection)
				{
					d += dist.theta_2nd_e * dist.Phi_Sys_2nd_Ecs;
					somme_besoins += dist.Phi_Sys_2nd_Ecs;
				}
				if (somme_besoins > 0) Theta_2nd_e = d / somme_besoins;
				else Theta_2nd_e = (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Temp_Eau.Valeur;

				// Continuing the example with 10 modules and Temp_Eau 13.75: 1163 × 7.2 × 45 ≈
				// 376,812. The factor 1163 is the product of the 1.163 and 1000 constants that the
				// debug writers list under the water Cp and Rho labels.
				P_ECS = 1163 * q_ECS * (Theta_2nd_e - (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Temp_Eau.Valeur);

				// With Nb_Mod at 0, q_ECS and P_ECS are already 0, so the per-module value is set
				// to 0 rather than divided.
				if (data_gen.Nb_Mod > 0)
				{
					P_ECS_mod = P_ECS / data_gen.Nb_Mod; ;
				}
				else
				{
					P_ECS_mod = 0;
				}
				// The curve is evaluated only when there is ECS power, so UA_HX_ECS_mod is nonzero
				// only when the Newton solve below will divide by it.
				if (P_ECS > 0)
				{
					//Coefficients de la puissance fournie à l'eau froide en fonction de l'écart moyen en température entre température de l'eau et température de départ du réseau intergpe mixte direct
					UA_HX_ECS_mod = a_ecs * Math.Pow(P_ECS_mod, 2) + b_ecs * P_ECS_mod + c_ecs;
				}
				else
				{
					UA_HX_ECS_mod = 0;
				}
				Theta_in_prim_ECS = data_gen.Theta_In_Prim_Nom;

				if (P_ECS > 0)
				{
					double ga = 0;

					// Newton iteration on Delta_Ts, starting from 1, so that (Delta_Te − Delta_Ts)
					// / ln(Delta_Te / Delta_Ts) equals DTLM. gb is the residual and gc is its
					// derivative with respect to Delta_Ts, so Delta_Ts − gb/gc is one Newton step.
					// The loop stops once the residual is under 0.01 or after 500 steps, and keeps
					// the last Delta_Ts either way.
					Delta_Ts = 1.0;
					DTLM = P_ECS_mod / UA_HX_ECS_mod;
					// Counterflow pairing: the primary inlet faces the heated ECS water, and the
					// primary outlet faces the incoming cold water. With an inlet of 75 and
					// Theta_2nd_e at 55, Delta_Te is 20.
					Delta_Te = Theta_in_prim_ECS - Theta_2nd_e;
					ga = Math.Abs(DTLM - (Delta_Te - Delta_Ts) / Math.Log(Delta_Te / Delta_Ts));
					i = 0;
					// With DTLM 10 and Delta_Te 20, the steps go from 1 to about 3.05, then 4.00,
					// then 4.06, where the residual falls under 0.01. If gc is exactly 0 on some
					// pass, that pass leaves Delta_Ts unchanged.
					while (i < 500 & ga > 0.01)
					{
						double gb, gc;
						gb = DTLM - (Delta_Te - Delta_Ts) / Math.Log(Delta_Te / Delta_Ts);
						gc = (-(Delta_Te / Delta_Ts) + Math.Log(Delta_Te / Delta_Ts) + 1) / Math.Pow(Math.Log(Delta_Te / Delta_Ts), 2);
						if (gc != 0)
						{
							Delta_Ts = Delta_Ts - gb / gc;
						}
						i = i + 1;
						ga = Math.Abs(DTLM - (Delta_Te - Delta_Ts) / Math.Log(Delta_Te / Delta_Ts));
					}
					//Température de départ du réseau intergroupe ECS
					Theta_out_prim_ECS = Delta_Ts + (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Temp_Eau.Valeur;
				}
				else
				{
					// With no ECS power, the outlet sits a fixed network delta below the inlet, so
					// the gap used for q_prim_ECS below equals that delta.
					Theta_out_prim_ECS = Theta_in_prim_ECS - data_gen.Delta_reseau_mixte_maintien_temperature;
				}

				//Debit total dans le réseau intergpe ECS
				q_prim_ECS = P_ECS / (1163 * (Theta_in_prim_ECS - Theta_out_prim_ECS));

				// Cleared first so that an hour without ECS power gives a zero fraction, not the
				// previous hour's value.
				Temps_ECS = 0;
				if (P_ECS > 0)
				{
					Temps_ECS = somme_besoins / P_ECS;
				}
				// The product undoes the division made for q_prim_ECS, so the result is P_ECS ×
				// Temps_ECS, i.e. somme_besoins whenever P_ECS is positive.
				Q_prim_ECS = 1163 * q_prim_ECS * (Theta_in_prim_ECS - Theta_out_prim_ECS) * Temps_ECS;



				#endregion

				#region Chauffage
				// Heating on the direct path reads each group's Qeff, departure and return
				// temperatures from its Gestion_Regulation_Chaud.
				Theta_in_prim_CH = data_gen.Theta_In_Prim_Nom;
				q_prim_chauffage = 0;

				// Primary flow needed for each group: Qeff times the secondary gap, divided by the
				// gap from the primary inlet to that group's return. One group with Qeff 2,
				// departure 50 and return 40 under a 75 inlet gives 2 × 10 / 35 ≈ 0.571. A group
				// whose return equals the inlet is skipped, which avoids a division by zero.
				foreach (var gp in monMoteur.Dist_Second_Chaud_Collection)
				{
					if (Theta_in_prim_CH - gp.Gestion_Regulation_Chaud.Theta_Retour_2nd != 0)
						q_prim_chauffage = q_prim_chauffage + (gp.Gestion_Regulation_Chaud.Qeff * (gp.Gestion_Regulation_Chaud.Theta_Depart_2nd - gp.Gestion_Regulation_Chaud.Theta_Retour_2nd) / (Theta_in_prim_CH - gp.Gestion_Regulation_Chaud.Theta_Retour_2nd));
				}
				// Qeff-weighted mean of the returns becomes the heating outlet. Groups with Qeff 2
				// at 40 and Qeff 1 at 46 give (80 + 46) / 3 = 42.
				double ee = 0;
				double f = 0;
				foreach (var gp in monMoteur.Dist_Second_Chaud_Collection)
				{
					ee = ee + gp.Gestion_Regulation_Chaud.Qeff * (gp.Gestion_Regulation_Chaud.Theta_Retour_2nd);
					f = f + gp.Gestion_Regulation_Chaud.Qeff;
				}
				// With no secondary flow at all, the outlet falls back to the inlet minus the
				// network delta, the same rule the ECS leg uses at rest.
				if (f > 0)
					Theta_out_prim_CH = (ee) / f;
				else
					Theta_out_prim_CH = Theta_in_prim_CH - data_gen.Delta_reseau_mixte_maintien_temperature;

				// The heating energy is the regulation engine's Phi_ds_req, taken as it is. Its
				// value later decides whether this hour's totals stay here or go to the ECS
				// engine.
				Q_prim_CH = 0;
				Q_prim_CH = monMoteur.Phi_ds_req;
				#endregion



				#region Statique ECS
				//Débit issu du maintien en température des réseaux ECS et CH
				if (data_gen.Is_Maintenir_Temp_ECS == ModuleAppartementRT2012MixteData.E_Maintenir_Reseau_En_Temperature_ECS.Maintien_En_Temperature_Reseau_ECS)
				{
					// With maintenance on, the standby flow is q_Maintien_Echangeur_ECS per module
					// times Nb_Mod. It is further multiplied by the enum's underlying integer
					// through Convert.ToInt32. Without maintenance, the network's q_Resid is used,
					// and it is not scaled by Nb_Mod.
					q_prim_statique_ECS = data_gen.q_Maintien_Echangeur_ECS * Convert.ToInt32(data_gen.Is_Maintenir_Temp_ECS) * data_gen.Nb_Mod;
				}
				else
				{
					//True à false : neutralise le maintien du réseau en température, mais maintient le q résiduel du réseau à l'arrêt
					q_prim_statique_ECS = data_gen.q_Resid;
				}
				// The standby inlet is the same adjusted nominal inlet as the running legs.
				Theta_in_prim_statique_ECS = data_gen.Theta_In_Prim_Nom;
				//Température de sortie du réseau tampon mixte du réseau de distribution intergroupe ECS
				if (data_gen.Is_Maintenir_Temp_ECS == ModuleAppartementRT2012MixteData.E_Maintenir_Reseau_En_Temperature_ECS.Maintien_En_Temperature_Reseau_ECS)
				{
					// The maintenance outlet is likewise multiplied by the enum's underlying
					// integer. Without maintenance, the outlet is the inlet minus the network
					// delta.
					Theta_out_prim_statique_ECS = data_gen.Theta_Out_Prim_Maintien_Echangeur_ECS * Convert.ToInt32(data_gen.Is_Maintenir_Temp_ECS);
				}
				else
				{
					Theta_out_prim_statique_ECS = Theta_in_prim_statique_ECS - data_gen.Delta_reseau_mixte_maintien_temperature;
				}

				// The energy term is set to 0, so standby ECS heat reaches Phi_Sys_Prim only
				// through Phi_module_statique.
				Q_prim_statique_ECS = 0;

				// Example: Temps_ECS 0.25 leaves 0.75 of the hour in standby for the ECS leg.
				Temps_statique_ECS = 1 - Temps_ECS;
				#endregion

				#region Coefficients de transmission
				// Exchanger loss conductance is S_ech divided by the sum of R_si and the
				// insulation resistance. Ep_Iso 0.02 over Lambda_Iso 0.04 gives R_ech_ECS 0.5, and
				// H_ech_ECS = 0.3 / 0.63 ≈ 0.476. A conductivity of zero or less gives 0.3 / 0.13
				// ≈ 2.31.
				S_ech = 0.3;
				R_ech_ECS = 0;
				if (data_gen.Lambda_Iso_Echangeur_ECS > 0) R_ech_ECS = data_gen.Ep_Iso_Echangeur_ECS / data_gen.Lambda_Iso_Echangeur_ECS;
				R_si = 0.13;
				H_ech_ECS = S_ech / (R_si + R_ech_ECS);
				// Pipe-leg conductances are U times L from the mixed data, e.g. U_Mixte 0.5 and
				// L_Mixte 4 give H_mixte 2.
				H_mixte = data_gen.U_Mixte * data_gen.L_Mixte;
				H_ECS = data_gen.U_ECS * data_gen.L_ECS;
				H_chauffage = data_gen.U_Chauffage * data_gen.L_Chauffage;

				S_Module = 0.8;
				// Example: R_Module 0.5 gives 0.8 / (0.26 + 0.5) ≈ 1.053. Every Phi_module term
				// below divides by 1 plus a conductance sum over this value.
				H_module = S_Module / (2 * R_si + data_gen.R_Module);
				#endregion

				#region Temps statique et temps utilisés dans résolution du modèle
				// Recomputed from somme_besoins and P_ECS, giving the same value as before the
				// static block.
				Temps_ECS = 0;
				Temps_ECS = Temps_ECS + somme_besoins;
				if (P_ECS > 0) Temps_ECS = Temps_ECS / P_ECS;
				else Temps_ECS = 0;

				// With simultaneous production, Temps_CH is the sum of the groups' Mod_pertes
				// divided by List_Gr.Count, and the overlap is the smaller of the two fractions.
				// Mod_pertes 0.4 and 0.2 over 2 groups give 0.3. With Temps_ECS 0.1, the overlap
				// is then 0.1.
				if (data_gen.Is_prod_ECS_CH == ModuleAppartementRT2012MixteData.E_Production_ECS_Et_CH.Production_ECS_Et_CH)
				{
					Temps_CH = 0;
					foreach (var gp in monMoteur.Dist_Second_Chaud_Collection)
					{
						Temps_CH = Temps_CH + gp.Gestion_Regulation_Chaud.Mod_pertes;
					}
					double phi_ds_req = 0;
					phi_ds_req = monMoteur.Phi_ds_req;
					// Heating time counts only when Phi_ds_req is positive; zero or negative
					// demand gives a zero fraction whatever Mod_pertes says.
					if (phi_ds_req > 0) Temps_CH = Temps_CH / List_Gr.Count;
					else Temps_CH = 0;
					Temps_ECS_CH = Math.Min(Temps_ECS, Temps_CH);
				}
				// Without simultaneous production, the ECS time is taken out of the heating time
				// and there is no overlap. A group mean of 0.3 with Temps_ECS 0.1 leaves Temps_CH
				// 0.2, while a mean of 0.05 leaves −0.05. If Is_prod_ECS_CH matches neither value,
				// Temps_CH and Temps_ECS_CH keep their previous values.
				if (data_gen.Is_prod_ECS_CH == ModuleAppartementRT2012MixteData.E_Production_ECS_Et_CH.Pas_De_Production_ECS_Et_CH)
				{
					Temps_CH = 0;
					foreach (var gp in monMoteur.Dist_Second_Chaud_Collection)
					{
						Temps_CH = Temps_CH + gp.Gestion_Regulation_Chaud.Mod_pertes;
					}
					double phi_ds_req = 0;
					phi_ds_req = monMoteur.Phi_ds_req;
					if (phi_ds_req > 0) Temps_CH = Temps_CH / List_Gr.Count - Temps_ECS;
					else Temps_CH = 0;
					Temps_ECS_CH = 0;
				}
				// Trace with Temps_ECS 0.1, Temps_CH 0.3 and overlap 0.1: ECS alone is 0, heating
				// alone 0.2, and Temps_statique = max(0, 1 − 0.1 − 0.1 − 0.3) = 0.5.
				Temps_ECS_seule = Math.Max(0, Temps_ECS - Temps_ECS_CH);
				Temps_CH_seul = Math.Max(0, Temps_CH - Temps_ECS_CH);
				Temps_statique = Math.Max(0, 1 - Temps_ECS_CH - Temps_ECS - Temps_CH);

				// Theta_hvc is rebuilt every hour from the current outside temperature. Under
				// Dans_Volume_Chauffe the modules see the fixed 20 instead.
				Theta_vc = 20;
				Theta_hvc = B2nd * Theta_vc + (1 - B2nd) * (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Temp_Ext.Valeur;
				if (data_gen.Id_Position == ModuleAppartementRT2012MixteData.E_Position_Module.Dans_Volume_Chauffe) Theta_amb = Theta_vc;
				else Theta_amb = Theta_hvc;
				#endregion

				#region Puissances
				// Regime with ECS and heating together. The mixed pipe carries the hotter of the
				// two leg means: an ECS mean of (75 + 14.06) / 2 ≈ 44.5 against a heating mean of
				// (75 + 42) / 2 = 58.5 puts the mixed leg at 58.5.
				Theta_moy_ECS = (Theta_in_prim_ECS + Theta_out_prim_ECS) / 2;
				Theta_moy_CH = (Theta_in_prim_CH + Theta_out_prim_CH) / 2;
				Theta_moy_mixte_ECS_CH = Math.Max(Theta_moy_ECS, Theta_moy_CH);
				// Each leg's conductance times its excess over Theta_amb, summed and scaled by
				// Nb_Mod and by the overlap fraction. A leg colder than Theta_amb contributes a
				// negative term.
				Phi_module_ECS_CH = ((H_ech_ECS + H_ECS) * (Theta_moy_ECS - Theta_amb) + H_mixte * (Theta_moy_mixte_ECS_CH - Theta_amb) + H_chauffage * (Theta_moy_CH - Theta_amb)) * data_gen.Nb_Mod * Temps_ECS_CH;
				// In C#, 1 / H_module * (...) divides first and then multiplies. A conductance sum
				// of 2 with H_module 1.053 therefore gives a divisor of about 2.9.
				Phi_module_ECS_CH = Phi_module_ECS_CH / (1 + 1 / H_module * (H_ech_ECS + H_ECS + H_mixte));

				// Regime with ECS alone: the mixed pipe runs at the ECS mean, and there is no
				// heating term.
				Theta_moy_ECS = (Theta_in_prim_ECS + Theta_out_prim_ECS) / 2; ;
				Theta_moy_mixte_ECS_CH = Theta_moy_ECS;
				Phi_module_ECS = ((H_ech_ECS + H_ECS) * (Theta_moy_ECS - Theta_amb) + H_mixte * (Theta_moy_mixte_ECS_CH - Theta_amb)) * data_gen.Nb_Mod * Temps_ECS_seule;
				Phi_module_ECS = Phi_module_ECS / (1 + 1 / H_module * (H_ech_ECS + H_ECS + H_mixte));

				// Regime with heating alone. The ECS leg sits at its standby mean and is weighted
				// by the underlying integer of Is_Maintenir_Temp_ECS; the mixed pipe takes the
				// hotter of the standby and heating means.
				Theta_moy_statique = (Theta_in_prim_statique_ECS + Theta_out_prim_statique_ECS) / 2;
				Theta_moy_CH = (Theta_in_prim_CH + Theta_out_prim_CH) / 2;
				Theta_moy_mixte_ECS_CH = Math.Max(Theta_moy_statique, Theta_moy_CH);
				Phi_module_CH = (H_ech_ECS + H_ECS) * Convert.ToInt32(data_gen.Is_Maintenir_Temp_ECS) * (Theta_moy_statique - Theta_amb) + H_mixte * (Theta_moy_mixte_ECS_CH - Theta_amb) + H_chauffage * (Theta_moy_CH - Theta_amb);
				Phi_module_CH = Phi_module_CH * data_gen.Nb_Mod * Temps_CH_seul;
				// A zero H_module sets this regime's loss to 0 instead of dividing by it.
				if (H_module == 0)
					Phi_module_CH = 0;
				else
					Phi_module_CH = Phi_module_CH / (1 + 1 / H_module * ((H_ech_ECS + H_ECS) * Convert.ToInt32(data_gen.Is_Maintenir_Temp_ECS) + H_mixte + H_chauffage));


				// Standby regime: the mixed pipe runs at the standby mean, and the result is
				// scaled by Temps_statique_ECS.
				Theta_moy_statique = (Theta_in_prim_statique_ECS + Theta_out_prim_statique_ECS) / 2;
				Theta_moy_statique_mixte = Theta_moy_statique;
				Phi_module_statique = (H_ech_ECS + H_ECS) * Convert.ToInt32(data_gen.Is_Maintenir_Temp_ECS) * (Theta_moy_statique - Theta_amb) + H_mixte * (Theta_moy_statique_mixte - Theta_amb);
				Phi_module_statique = Phi_module_statique * data_gen.Nb_Mod * Temps_statique_ECS;
				Phi_module_statique = Phi_module_statique / (1 + 1 / H_module * ((H_ech_ECS + H_ech_ECS) * Convert.ToInt32(data_gen.Is_Maintenir_Temp_ECS) + H_mixte));
				// Without ECS maintenance the standby loss is dropped entirely, whatever was
				// computed above.
				if (data_gen.Is_Maintenir_Temp_ECS == ModuleAppartementRT2012MixteData.E_Maintenir_Reseau_En_Temperature_ECS.Pas_De_Maintien_En_Temperature_Reseau_ECS)
				{
					Phi_module_statique = 0;
				}

				// Sum of the four regime losses, already multiplied by Nb_Mod and by their
				// fractions.
				Phi_module = Phi_module_CH + Phi_module_ECS + Phi_module_statique + Phi_module_ECS_CH;
				#endregion

				// Primary demand before distribution losses: ECS energy, heating energy, the zero
				// standby ECS term and module losses. The finalisation below adds the distribution
				// losses.
				Phi_Sys_Prim = Q_prim_ECS + Q_prim_CH + Q_prim_statique_ECS + Phi_module;

				// Each regime's flows weighted by its fraction. Example: q_prim_ECS 5.3,
				// q_prim_chauffage 0.57, standby 0.1, with fractions 0.1, 0, 0.2 and 0.5, gives
				// 5.87 × 0.1 + 0.67 × 0.2 + 0.1 × 0.5 ≈ 0.771.
				q_moyen = (q_prim_ECS + q_prim_chauffage) * Temps_ECS_CH + q_prim_ECS * Temps_ECS_seule + (q_prim_statique_ECS + q_prim_chauffage) * Temps_CH_seul + q_prim_statique_ECS * Temps_statique;

				(MonObjetParent as ModuleAppartementRT2012MixteMoteur).Theta_out_prim = 0;
				// Flow-weighted mean of the leg outlets. Flows 5.3 at 14.06, 0.57 at 42 and 0.1 at
				// 65 give about 104.96 / 5.97 ≈ 17.58. With no flow at all, the parent's value
				// stays at the 0 written just above.
				if ((q_prim_chauffage + q_prim_ECS + q_prim_statique_ECS) != 0)
					(MonObjetParent as ModuleAppartementRT2012MixteMoteur).Theta_out_prim = ((q_prim_ECS * Theta_out_prim_ECS) + (q_prim_chauffage * Theta_out_prim_CH) + (q_prim_statique_ECS * Theta_out_prim_statique_ECS)) / (q_prim_chauffage + q_prim_ECS + q_prim_statique_ECS);

				// Example with P_Aux_Fct 50 and P_Aux_Arret 5: 50 × (0.1 + 0 + 0.2) + 5 × 0.5 =
				// 17.5 per module, and 175 for 10 modules.
				C_aux_gene_mod = data_gen.P_Aux_Fct * (Temps_ECS_CH + Temps_ECS_seule + Temps_CH_seul) + data_gen.P_Aux_Arret * Temps_statique;
				C_aux_gene = C_aux_gene_mod * data_gen.Nb_Mod;

				// Recovery applies only inside the heated volume: half the per-module auxiliary
				// energy plus the per-module losses, times Nb_Mod. Example: 0.5 × 17.5 + 120 / 10
				// = 20.75, giving 207.5 for 10 modules.
				if (data_gen.Id_Position == ModuleAppartementRT2012MixteData.E_Position_Module.Dans_Volume_Chauffe)
				{
					Phi_recup_mod = 0.5 * C_aux_gene_mod + Phi_module / data_gen.Nb_Mod;
					Phi_recup = Phi_recup_mod * data_gen.Nb_Mod;
				}
				else { Phi_recup = 0; }

				(MonObjetParent as ModuleAppartementRT2012MixteMoteur).Mod_pertes_mixte = 1;

				// Circulator modulation. The value is 0 without a circulator and Mod_pertes_mixte,
				// i.e. 1, at constant speed. The variable modes take r = q_moyen / q_Nom to the
				// power 0.66, or the blend 0.5r + 0.5r² raised to that power: r 0.5 gives about
				// 0.633 and 0.524. If no mode matches, the parent's Mod_circ keeps its previous
				// value.
				if (data_gen.Id_Regulation_Circ == ModuleAppartementRT2012MixteData.E_Mode_Regulation_Circulateur.Sans_Circulateur) (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Mod_circ = 0;
				if (data_gen.Id_Regulation_Circ == ModuleAppartementRT2012MixteData.E_Mode_Regulation_Circulateur.Regulation_Circulateur_Vitesse_Cste) (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Mod_circ = (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Mod_pertes_mixte;
				if (data_gen.Id_Regulation_Circ == ModuleAppartementRT2012MixteData.E_Mode_Regulation_Circulateur.Regulation_Circulateur_Vitesse_Var_Res_Press_Diff_Cste) (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Mod_circ = (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Mod_pertes_mixte * Math.Pow(q_moyen / data_gen.q_Nom, 0.66);
				if (data_gen.Id_Regulation_Circ == ModuleAppartementRT2012MixteData.E_Mode_Regulation_Circulateur.Regulation_Circulateur_Vitesse_Var_Res_Press_Diff_Var) (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Mod_circ = (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Mod_pertes_mixte * Math.Pow((0.5 * q_moyen / data_gen.q_Nom + 0.5 * Math.Pow(q_moyen / data_gen.q_Nom, 2)), 0.66);
			}
			#endregion

			#region Intergpe mixte (fonction ECS + chauffage) indirect
			// Indirect path: heating also goes through an exchanger solved like the ECS one, and
			// both legs get their own standby flows, outlets and conductances. ECS handling
			// mirrors the direct path.
			if (data_gen.Id_Fonction == ModuleAppartementRT2012MixteData.E_Fonctionnement_Reseau_Intergroupe_Mixte.Fonctionnement_ECS_Chauffage_Indirect)
			{
				#region Echangeur ECS
				if (data_gen.Statut_Donnees_Echangeur_ECS == ModuleAppartementRT2012MixteData.E_Statut_Donnees_Echangeur_ECS.Par_Defaut)
				{
					//Coefficients de la puissance fournie à l'eau froide en fonction de l'écart moyen en température entre température de l'eau et température de départ du réseau intergpe mixte direct
					a_ecs = -0.000000955020;
					b_ecs = 0.079436630;
					c_ecs = -407.54714;
					//Température d'entrée du réseau tampon mixte au démarrage en chaud (chauffage ou ECS)
					data_gen.Theta_In_Prim_Nom = Math.Max(75.0, data_gen.Theta_In_Prim_Nom);
				}
				else if (data_gen.Statut_Donnees_Echangeur_ECS == ModuleAppartementRT2012MixteData.E_Statut_Donnees_Echangeur_ECS.Declare)
				{
					a_ecs = data_gen.a * 0.8;
					b_ecs = data_gen.b * 0.8;
					c_ecs = data_gen.c * 0.8;
				}

				//Coefficients de la puissance fournie à l'eau froide en fonction de l'écart moyen en température entre température de l'eau et température de départ du réseau intergpe mixte indirect
				if (data_gen.Statut_Donnees_Echangeur_CH == ModuleAppartementRT2012MixteData.E_Statut_Donnees_Echangeur_CH.Par_Defaut)
				{
					// Heating exchanger coefficients follow the same rule as the ECS ones, with
					// a_CH, b_CH and c_CH when declared. Default heating data also raises
					// Theta_In_Prim_Nom to at least 75, so either exchanger left at default
					// triggers the raise.
					a_ch = -0.000000955020;
					b_ch = 0.079436630;
					c_ch = -407.54714;
					//Température d'entrée du réseau tampon mixte au démarrage en chaud (chauffage ou ECS)
					data_gen.Theta_In_Prim_Nom = Math.Max(75.0, data_gen.Theta_In_Prim_Nom);
				}
				else if (data_gen.Statut_Donnees_Echangeur_CH == ModuleAppartementRT2012MixteData.E_Statut_Donnees_Echangeur_CH.Declare)
				{
					a_ch = data_gen.a_CH * 0.8;
					b_ch = data_gen.b_CH * 0.8;
					c_ch = data_gen.c_CH * 0.8;
				}

				// Same 50 floor as on the direct path, applied after both status checks.
				if (data_gen.Theta_In_Prim_Nom < 50.0)
				{
					//Température d'entrée du réseau tampon mixte au démarrage en chaud (chauffage ou ECS)
					data_gen.Theta_In_Prim_Nom = 50.0;
				}
				//Débit d'ECS calculé
				q_ECS_Mod = 0.720;

				q_ECS = q_ECS_Mod * data_gen.Nb_Mod;
				double d = 0;
				// The need total goes into this local rather than somme_besoins, so somme_besoins
				// and its debug column keep their last direct-path value.
				double besoins_ecs = 0;
				foreach (IMoteur_Distribution_Groupe_ECS dist in MonMoteurAssocieECS.Dist_Second_ECS_Collection)
				{
					d += dist.theta_2nd_e * dist.Phi_Sys_2nd_Ecs;
					besoins_ecs += dist.Phi_Sys_2nd_Ecs;
				}
				// Same need-weighted ECS temperature, falling back to Temp_Eau when there is no
				// need.
				if (besoins_ecs > 0) Theta_2nd_e = d / besoins_ecs;
				else Theta_2nd_e = (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Temp_Eau.Valeur;

				// Same ECS power as on the direct path: 1163 × q_ECS × the lift from Temp_Eau to
				// Theta_2nd_e.
				P_ECS = 1163 * q_ECS * (Theta_2nd_e - (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Temp_Eau.Valeur);

				if (data_gen.Nb_Mod > 0)
				{
					P_ECS_mod = P_ECS / data_gen.Nb_Mod; ;
				}
				else
				{
					P_ECS_mod = 0;
				}
				if (P_ECS > 0)
				{
					//Coefficients de la puissance fournie à l'eau froide en fonction de l'écart moyen en température entre température de l'eau et température de départ du réseau intergpe mixte direct
					UA_HX_ECS_mod = a_ecs * Math.Pow(P_ECS_mod, 2) + b_ecs * P_ECS_mod + c_ecs;
				}
				else
				{
					UA_HX_ECS_mod = 0;
				}
				Theta_in_prim_ECS = data_gen.Theta_In_Prim_Nom;

				// Same Newton solve as on the direct path: the same start of 1, tolerance of 0.01
				// and cap of 500 steps, and the same skip when gc is 0.
				if (P_ECS > 0)
				{
					double ga = 0;

					Delta_Ts = 1.0;
					DTLM = P_ECS_mod / UA_HX_ECS_mod;
					Delta_Te = Theta_in_prim_ECS - Theta_2nd_e;
					ga = Math.Abs(DTLM - (Delta_Te - Delta_Ts) / Math.Log(Delta_Te / Delta_Ts));
					i = 0;
					while (i < 500 & ga > 0.01)
					{
						double gb, gc;
						gb = DTLM - (Delta_Te - Delta_Ts) / Math.Log(Delta_Te / Delta_Ts);
						gc = (-(Delta_Te / Delta_Ts) + Math.Log(Delta_Te / Delta_Ts) + 1) / Math.Pow(Math.Log(Delta_Te / Delta_Ts), 2);
						if (gc != 0)
						{
							Delta_Ts = Delta_Ts - gb / gc;
						}
						i = i + 1;
						ga = Math.Abs(DTLM - (Delta_Te - Delta_Ts) / Math.Log(Delta_Te / Delta_Ts));
					}
					//Température de départ du réseau intergroupe ECS
					Theta_out_prim_ECS = Delta_Ts + (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Temp_Eau.Valeur;
				}
				else
				{
					// With no ECS power, the ECS outlet is again the inlet minus the network
					// delta.
					Theta_out_prim_ECS = Theta_in_prim_ECS - data_gen.Delta_reseau_mixte_maintien_temperature;
				}

				//Debit total dans le réseau intergpe ECS
				q_prim_ECS = P_ECS / (1163 * (Theta_in_prim_ECS - Theta_out_prim_ECS));

				// Unlike the direct path, the fraction is set in both branches of the test here,
				// so no prior reset is needed.
				if (P_ECS > 0)
				{
					Temps_ECS = besoins_ecs / P_ECS;
				}
				else Temps_ECS = 0;
				// Reduces to P_ECS × Temps_ECS, which is besoins_ecs when P_ECS is positive.
				Q_prim_ECS = 1163 * q_prim_ECS * (Theta_in_prim_ECS - Theta_out_prim_ECS) * Temps_ECS;



				#endregion

				#region Chauffage
				Theta_in_prim_CH = data_gen.Theta_In_Prim_Nom;
				double ee = 0;
				// Heating power comes straight from the regulation engine's Phi_ds_req. The sum
				// accumulated in f below is not read afterwards.
				ee = monMoteur.Phi_ds_req;
				double f = 0;
				foreach (var gp in monMoteur.Dist_Second_Chaud_Collection)
				{
					f = f + (gp.Gestion_Regulation_Chaud.Qeff * (gp.Gestion_Regulation_Chaud.Theta_Depart_2nd - gp.Gestion_Regulation_Chaud.Theta_Retour_2nd));
				}
				P_CH = ee;
				// Per-module heating power, set to 0 when Nb_Mod is not positive.
				if (data_gen.Nb_Mod > 0) P_CH_mod = P_CH / data_gen.Nb_Mod;
				else P_CH_mod = 0;
				// The heating exchanger coefficient follows the same quadratic form as the ECS
				// one, evaluated only when heating power is positive.
				if (P_CH > 0)
				{
					UA_HX_CH_mod = a_ch * Math.Pow(P_CH_mod, 2) + b_ch * P_CH_mod + c_ch;
				}
				else UA_HX_CH_mod = 0;

				Theta_in_prim_CH = data_gen.Theta_In_Prim_Nom;
				double ed, gf, gd = 0f;
				gf = 0;
				ed = 0;
				gd = 0;
				// Qeff-weighted means of the secondary departure and return temperatures. Groups
				// with Qeff 2 at 50/40 and Qeff 1 at 56/46 give a mean departure of 52 and a mean
				// return of 42.
				foreach (var gp in monMoteur.Dist_Second_Chaud_Collection)
				{
					gf = gf + (gp.Gestion_Regulation_Chaud.Qeff * gp.Gestion_Regulation_Chaud.Theta_Depart_2nd);
					ed = ed + (gp.Gestion_Regulation_Chaud.Qeff);
					gd = gd + (gp.Gestion_Regulation_Chaud.Qeff * gp.Gestion_Regulation_Chaud.Theta_Retour_2nd);
				}
				// The hot end pairs the primary inlet with the mean secondary departure: 75 − 52 =
				// 23. With no secondary flow, the inlet itself is used.
				if (ed > 0)
					Delta_Te = Theta_in_prim_CH - (gf / ed);
				if (ed == 0)
					Delta_Te = Theta_in_prim_CH;
				// The Newton solve runs only with heating power, on the same residual and
				// derivative as the ECS solve. Here DTLM is P_CH_mod over UA_HX_CH_mod.
				if (P_CH > 0)
				{
					double ga = 0;
					Delta_Ts = 1f;
					DTLM = P_CH_mod / UA_HX_CH_mod;
					Delta_Te = Theta_in_prim_CH - (gf / ed);
					ga = Math.Abs(DTLM - (Delta_Te - Delta_Ts) / Math.Log(Delta_Te / Delta_Ts));
					i = 0;
					while (i < 500 & ga > 0.01)
					{
						double gc, gb;
						gb = DTLM - (Delta_Te - Delta_Ts) / Math.Log(Delta_Te / Delta_Ts);
						gc = (-(Delta_Te / Delta_Ts) + Math.Log(Delta_Te / Delta_Ts) + 1) / Math.Pow(Math.Log(Delta_Te / Delta_Ts), 2);
						if (gc != 0)
						{
							Delta_Ts = Delta_Ts - gb / gc;
						}
						i = i + 1;
						ga = Math.Abs(DTLM - (Delta_Te - Delta_Ts) / Math.Log(Delta_Te / Delta_Ts));
					}
					// The cold end pairs the primary outlet with the mean secondary return, so
					// Delta_Ts 5 with a mean return of 42 gives an outlet of 47. With no secondary
					// flow, the inlet minus the network delta is used.
					if (ed > 0)
						Theta_out_prim_CH = Delta_Ts + (gd / ed);
					else
						Theta_out_prim_CH = Theta_in_prim_CH - data_gen.Delta_reseau_mixte_maintien_temperature;
				}
				else
					Theta_out_prim_CH = Theta_in_prim_CH - data_gen.Delta_reseau_mixte_maintien_temperature;

				// Primary heating flow from the energy balance. Example: 20,000 / (1163 × (75 −
				// 47)) ≈ 0.614.
				q_prim_chauffage = P_CH / (1163 * (Theta_in_prim_CH - Theta_out_prim_CH));

				Temps_CH = 0;
				// Heating fraction for the energy term: the sum of the groups' Mod_pertes divided
				// by List_Gr.Count. It is zeroed only when P_CH is exactly 0.
				foreach (var gp in monMoteur.Dist_Second_Chaud_Collection)
				{
					Temps_CH = Temps_CH + gp.Gestion_Regulation_Chaud.Mod_pertes;
				}
				Temps_CH = Temps_CH / List_Gr.Count;
				if (P_CH == 0)
				{
					Temps_CH = 0;
				}
				// Reduces to P_CH × Temps_CH, e.g. 20,000 × 0.3 = 6,000. This value decides the
				// hand-over at the end of the hour.
				Q_prim_CH = 1163 * q_prim_chauffage * (Theta_in_prim_CH - Theta_out_prim_CH) * Temps_CH;

				#endregion

				#region Statique ECS
				//Débit issu du maintien en température des réseaux ECS et CH
				if (data_gen.Is_Maintenir_Temp_ECS == ModuleAppartementRT2012MixteData.E_Maintenir_Reseau_En_Temperature_ECS.Maintien_En_Temperature_Reseau_ECS)
				{
					// Same standby ECS flow rule as on the direct path.
					q_prim_statique_ECS = data_gen.q_Maintien_Echangeur_ECS * Convert.ToInt32(data_gen.Is_Maintenir_Temp_ECS) * data_gen.Nb_Mod;
				}
				else
				{
					//True à false : neutralise le maintien du réseau en température, mais maintient le q résiduel du réseau à l'arrêt
					q_prim_statique_ECS = data_gen.q_Resid;
				}
				Theta_in_prim_statique_ECS = data_gen.Theta_In_Prim_Nom;
				//Température de sortie du réseau tampon mixte du réseau de distribution intergroupe ECS
				if (data_gen.Is_Maintenir_Temp_ECS == ModuleAppartementRT2012MixteData.E_Maintenir_Reseau_En_Temperature_ECS.Maintien_En_Temperature_Reseau_ECS)
				{
					Theta_out_prim_statique_ECS = data_gen.Theta_Out_Prim_Maintien_Echangeur_ECS * Convert.ToInt32(data_gen.Is_Maintenir_Temp_ECS);
				}
				else
				{
					Theta_out_prim_statique_ECS = Theta_in_prim_statique_ECS - data_gen.Delta_reseau_mixte_maintien_temperature;
				}

				Q_prim_statique_ECS = 0;

				Temps_statique_ECS = 1 - Temps_ECS;
				#endregion

				#region Statique CH
				//Débit issu du maintien en température des réseaux ECS et CH
				if (data_gen.Is_Maintenir_Temp_CH == ModuleAppartementRT2012MixteData.E_Maintenir_Reseau_En_Temperature_CH.Maintien_En_Temperature_Reseau_CH)
				{
					// Standby heating flow mirrors the ECS rule with the heating maintenance
					// setting and enum. When either service is not maintained it falls back to
					// q_Resid, so both standby flows can equal q_Resid at once.
					q_prim_statique_CH = data_gen.q_Maintien_Echangeur_CH * Convert.ToInt32(data_gen.Is_Maintenir_Temp_CH) * data_gen.Nb_Mod;
				}
				else
				{
					//True à false : neutralise le maintien du réseau en température, mais maintient le q résiduel du réseau à l'arrêt
					q_prim_statique_CH = data_gen.q_Resid;
				}
				Theta_in_prim_statique_CH = data_gen.Theta_In_Prim_Nom;
				//Température de sortie du réseau tampon mixte du réseau de distribution intergroupe chauffage
				if (data_gen.Is_Maintenir_Temp_CH == ModuleAppartementRT2012MixteData.E_Maintenir_Reseau_En_Temperature_CH.Maintien_En_Temperature_Reseau_CH)
				{
					// Standby heating outlet: the maintenance value times the enum's underlying
					// integer, or the inlet minus the network delta.
					Theta_out_prim_statique_CH = data_gen.Theta_Out_Prim_Maintien_Echangeur_CH * Convert.ToInt32(data_gen.Is_Maintenir_Temp_CH);
				}
				else
				{
					Theta_out_prim_statique_CH = Theta_in_prim_statique_CH - data_gen.Delta_reseau_mixte_maintien_temperature;
				}

				// Like the ECS one, this standby energy term is fixed at 0.
				Q_prim_statique_CH = 0;

				// Uses the Temps_CH computed in the heating block. The recomputation further down
				// comes after this line and does not change it.
				Temps_statique_CH = 1 - Temps_CH;
				#endregion

				#region Coefficients de transmission
				S_ech = 0.3;
				// Here only a conductivity of exactly 0 gives zero insulation resistance; any
				// other value is divided by.
				if (data_gen.Lambda_Iso_Echangeur_ECS == 0) R_ech_ECS = 0;
				else R_ech_ECS = data_gen.Ep_Iso_Echangeur_ECS / data_gen.Lambda_Iso_Echangeur_ECS;
				R_si = 0.13;
				H_ech_ECS = S_ech / (R_si + R_ech_ECS);

				S_ech = 0.3;
				// The heating exchanger gets the same 0.3 surface and 0.13 resistance as the ECS
				// one, plus its own insulation.
				if (data_gen.Lambda_Iso_Echangeur_CH == 0) R_ech_CH = 0;
				else R_ech_CH = data_gen.Ep_Iso_Echangeur_CH / data_gen.Lambda_Iso_Echangeur_CH;
				R_si = 0.13;
				H_ech_CH = S_ech / (R_si + R_ech_CH);

				// Pipe-leg conductances and H_module are computed exactly as on the direct path.
				H_mixte = data_gen.U_Mixte * data_gen.L_Mixte;
				H_ECS = data_gen.U_ECS * data_gen.L_ECS;
				H_chauffage = data_gen.U_Chauffage * data_gen.L_Chauffage;

				S_Module = 0.8;
				H_module = S_Module / (2 * R_si + data_gen.R_Module);
				#endregion

				#region Temps statique et temps utilisés dans résolution du modèle
				// Recomputed from besoins_ecs, giving the same value as in the ECS block.
				Temps_ECS = 0;
				Temps_ECS = Temps_ECS + besoins_ecs;
				if (P_ECS > 0) Temps_ECS = Temps_ECS / P_ECS;
				else Temps_ECS = 0;

				// Temps_CH is recomputed here with the same two rules as the direct path, zeroed
				// when Phi_ds_req is not positive. The value from the heating block has already
				// been used in Q_prim_CH and Temps_statique_CH.
				if (data_gen.Is_prod_ECS_CH == ModuleAppartementRT2012MixteData.E_Production_ECS_Et_CH.Production_ECS_Et_CH)
				{
					Temps_CH = 0;
					foreach (var gp in monMoteur.Dist_Second_Chaud_Collection)
					{
						Temps_CH = Temps_CH + gp.Gestion_Regulation_Chaud.Mod_pertes;
					}
					P_CH = 0;
					P_CH = monMoteur.Phi_ds_req;
					if (P_CH > 0) Temps_CH = Temps_CH / List_Gr.Count;
					else Temps_CH = 0;
					Temps_ECS_CH = Math.Min(Temps_ECS, Temps_CH);
				}
				if (data_gen.Is_prod_ECS_CH == ModuleAppartementRT2012MixteData.E_Production_ECS_Et_CH.Pas_De_Production_ECS_Et_CH)
				{
					Temps_CH = 0;
					foreach (var gp in monMoteur.Dist_Second_Chaud_Collection)
					{
						Temps_CH = Temps_CH + gp.Gestion_Regulation_Chaud.Mod_pertes;
					}
					P_CH = 0;
					P_CH = monMoteur.Phi_ds_req;
					if (P_CH > 0) Temps_CH = Temps_CH / List_Gr.Count - Temps_ECS;
					else Temps_CH = 0;
					Temps_ECS_CH = 0;
				}
				// Same regime split as on the direct path, e.g. 0.1 and 0.3 with overlap give 0,
				// 0.2 and a static share of 0.5.
				Temps_ECS_seule = Math.Max(0, Temps_ECS - Temps_ECS_CH);
				Temps_CH_seul = Math.Max(0, Temps_CH - Temps_ECS_CH);
				Temps_statique = Math.Max(0, 1 - Temps_ECS_CH - Temps_ECS - Temps_CH);

				Theta_vc = 20;
				// Ambient temperature is chosen exactly as on the direct path.
				Theta_hvc = B2nd * Theta_vc + (1 - B2nd) * (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Temp_Ext.Valeur;
				if (data_gen.Id_Position == ModuleAppartementRT2012MixteData.E_Position_Module.Dans_Volume_Chauffe) Theta_amb = Theta_vc;
				else Theta_amb = Theta_hvc;
				#endregion
				#region Puissances
				// The overlap regime also includes the heating exchanger conductance H_ech_CH
				// alongside H_chauffage. The same conductances appear in the divisor.
				Theta_moy_ECS = (Theta_in_prim_ECS + Theta_out_prim_ECS) / 2;
				Theta_moy_CH = (Theta_in_prim_CH + Theta_out_prim_CH) / 2;
				Theta_moy_mixte_ECS_CH = Math.Max(Theta_moy_ECS, Theta_moy_CH);
				Phi_module_ECS_CH = ((H_ech_ECS + H_ECS) * (Theta_moy_ECS - Theta_amb) + H_mixte * (Theta_moy_mixte_ECS_CH - Theta_amb) + (H_chauffage + H_ech_CH) * (Theta_moy_CH - Theta_amb)) * data_gen.Nb_Mod * Temps_ECS_CH;
				Phi_module_ECS_CH = Phi_module_ECS_CH / (1 + 1 / H_module * (H_ech_ECS + H_ECS + H_mixte + H_chauffage + H_ech_CH));

				Theta_moy_ECS = (Theta_in_prim_ECS + Theta_out_prim_ECS) / 2;
				// ECS-alone regime: the heating leg sits at its standby mean, weighted by the
				// underlying integer of Is_Maintenir_Temp_CH. The mixed pipe takes the hotter of
				// the ECS and standby heating means.
				Theta_moy_statique_CH = (Theta_in_prim_statique_CH + Theta_out_prim_statique_CH) / 2;
				Theta_moy_mixte_ECS_CH = Math.Max(Theta_moy_ECS, Theta_moy_statique_CH);
				Phi_module_ECS = ((H_ech_ECS + H_ECS) * (Theta_moy_ECS - Theta_amb) + H_mixte * (Theta_moy_mixte_ECS_CH - Theta_amb) + (H_chauffage + H_ech_CH) * Convert.ToInt32(data_gen.Is_Maintenir_Temp_CH) * (Theta_moy_statique_CH - Theta_amb)) * data_gen.Nb_Mod * Temps_ECS_seule;
				Phi_module_ECS = Phi_module_ECS / (1 + 1 / H_module * (H_ech_ECS + H_ECS + H_mixte) + (H_chauffage + H_ech_CH) * Convert.ToInt32(data_gen.Is_Maintenir_Temp_CH));

				Theta_moy_statique_ECS = (Theta_in_prim_statique_ECS + Theta_out_prim_statique_ECS) / 2;
				Theta_moy_CH = (Theta_in_prim_CH + Theta_out_prim_CH) / 2;
				Theta_moy_mixte_ECS_CH = Math.Max(Theta_moy_statique_ECS, Theta_moy_CH);
				// Heating-alone regime: the ECS leg is at standby, weighted by its maintenance
				// enum, and the heating leg includes H_ech_CH.
				Phi_module_CH = (H_ech_ECS + H_ECS) * Convert.ToInt32(data_gen.Is_Maintenir_Temp_ECS) * (Theta_moy_statique_ECS - Theta_amb) + H_mixte * (Theta_moy_mixte_ECS_CH - Theta_amb) + (H_chauffage + H_ech_CH) * (Theta_moy_CH - Theta_amb);
				Phi_module_CH = Phi_module_CH * data_gen.Nb_Mod * Temps_CH_seul;
				Phi_module_CH = Phi_module_CH / (1 + 1 / H_module * ((H_ech_ECS + H_ECS) * Convert.ToInt32(data_gen.Is_Maintenir_Temp_ECS) + H_mixte + H_chauffage + H_ech_CH));

				// Standby regime. The mixed pipe takes the hotter of the two standby means. The
				// ECS and heating terms are each weighted inside the sum by their own static
				// fraction, while the mixed term is counted without a fraction.
				Theta_moy_statique_ECS = (Theta_in_prim_statique_ECS + Theta_out_prim_statique_ECS) / 2;
				Theta_moy_statique_CH = (Theta_in_prim_statique_CH + Theta_out_prim_statique_CH) / 2;
				Theta_moy_statique_mixte = Math.Max(Theta_moy_statique_CH, Theta_moy_statique_ECS);
				Phi_module_statique = (H_ech_ECS + H_ECS) * Convert.ToInt32(data_gen.Is_Maintenir_Temp_ECS) * (Theta_moy_statique_ECS - Theta_amb) * Temps_statique_ECS + H_mixte * (Theta_moy_statique_mixte - Theta_amb) + (H_chauffage + H_ech_CH) * Convert.ToInt32(data_gen.Is_Maintenir_Temp_CH) * (Theta_moy_statique_CH - Theta_amb) * Temps_statique_CH;
				Phi_module_statique = Phi_module_statique * data_gen.Nb_Mod;
				Phi_module_statique = Phi_module_statique / (1 + 1 / H_module * ((H_ech_ECS + H_ech_ECS) * Convert.ToInt32(data_gen.Is_Maintenir_Temp_ECS) + H_mixte + (H_chauffage + H_ech_CH) * Convert.ToInt32(data_gen.Is_Maintenir_Temp_CH)));
				// The standby loss is dropped only when neither service is maintained; one
				// maintained service keeps it.
				if (data_gen.Is_Maintenir_Temp_ECS == ModuleAppartementRT2012MixteData.E_Maintenir_Reseau_En_Temperature_ECS.Pas_De_Maintien_En_Temperature_Reseau_ECS && data_gen.Is_Maintenir_Temp_CH == ModuleAppartementRT2012MixteData.E_Maintenir_Reseau_En_Temperature_CH.Pas_De_Maintien_En_Temperature_Reseau_CH)
				{
					Phi_module_statique = 0;

				}

				Phi_module = Phi_module_CH + Phi_module_ECS + Phi_module_statique + Phi_module_ECS_CH;
				#endregion

				// The same composition as on the direct path, plus the zero standby heating term.
				Phi_Sys_Prim = Q_prim_ECS + Q_prim_CH + Q_prim_statique_ECS + Q_prim_statique_CH + Phi_module;

				// Like the direct path, but the ECS-alone regime adds the standby heating flow,
				// and the standby regime carries both standby flows.
				q_moyen = (q_prim_ECS + q_prim_chauffage) * Temps_ECS_CH + (q_prim_ECS + q_prim_statique_CH) * Temps_ECS_seule + (q_prim_statique_ECS + q_prim_chauffage) * Temps_CH_seul + (q_prim_statique_ECS + q_prim_statique_CH) * Temps_statique;

				(MonObjetParent as ModuleAppartementRT2012MixteMoteur).Theta_out_prim = 0;
				(MonObjetParent as ModuleAppartementRT2012MixteMoteur).Theta_out_prim = ((q_prim_ECS * Theta_out_prim_ECS) + (q_prim_chauffage * Theta_out_prim_CH) + (q_prim_statique_ECS * Theta_out_prim_statique_ECS) + (q_prim_statique_CH * Theta_out_prim_statique_CH)) / (q_prim_chauffage + q_prim_ECS + q_prim_statique_ECS + q_prim_statique_CH);

				// Auxiliary energy and recovery follow the same formulas as on the direct path.
				C_aux_gene_mod = data_gen.P_Aux_Fct * (Temps_ECS_CH + Temps_ECS_seule + Temps_CH_seul) + data_gen.P_Aux_Arret * Temps_statique;
				C_aux_gene = C_aux_gene_mod * data_gen.Nb_Mod;

				if (data_gen.Id_Position == ModuleAppartementRT2012MixteData.E_Position_Module.Dans_Volume_Chauffe)
				{
					Phi_recup_mod = 0.5 * C_aux_gene_mod + Phi_module / data_gen.Nb_Mod;
					Phi_recup = Phi_recup_mod * data_gen.Nb_Mod;
				}
				else { Phi_recup = 0; }


				(MonObjetParent as ModuleAppartementRT2012MixteMoteur).Mod_pertes_mixte = 1;

				// Circulator modulation uses the same four rules as on the direct path, applied to
				// this path's q_moyen.
				if (data_gen.Id_Regulation_Circ == ModuleAppartementRT2012MixteData.E_Mode_Regulation_Circulateur.Sans_Circulateur) (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Mod_circ = 0;
				if (data_gen.Id_Regulation_Circ == ModuleAppartementRT2012MixteData.E_Mode_Regulation_Circulateur.Regulation_Circulateur_Vitesse_Cste) (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Mod_circ = (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Mod_pertes_mixte;
				if (data_gen.Id_Regulation_Circ == ModuleAppartementRT2012MixteData.E_Mode_Regulation_Circulateur.Regulation_Circulateur_Vitesse_Var_Res_Press_Diff_Cste) (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Mod_circ = (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Mod_pertes_mixte * Math.Pow(q_moyen / data_gen.q_Nom, 0.66);
				if (data_gen.Id_Regulation_Circ == ModuleAppartementRT2012MixteData.E_Mode_Regulation_Circulateur.Regulation_Circulateur_Vitesse_Var_Res_Press_Diff_Var) (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Mod_circ = (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Mod_pertes_mixte * Math.Pow((0.5 * q_moyen / data_gen.q_Nom + 0.5 * Math.Pow(q_moyen / data_gen.q_Nom, 2)), 0.66);
			}

			//Température moyenne de l'eau local
			Theta_moy = (data_gen.Theta_In_Prim_Nom + (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Theta_out_prim) / 2;
			// Duct losses are zeroed when there is no mean flow. Otherwise they use this hour's
			// Theta_moy.
			if (q_moyen == 0)
			{
				// Existing values from a previous hour are cleared whenever there is no mean flow.
				phi_pertes_vc_gaines_MTA = 0;
				phi_pertes_hvc_gaines_MTA = 0;
			}
			else
			{
				// Each gaine loss is U times L times the positive excess of Theta_moy over the
				// surrounding temperature. For example, 0.3 × 20 × (60 − 20) = 240. A Theta_moy
				// below the surroundings gives 0, never a gain.
				phi_pertes_vc_gaines_MTA = data_gen.U_Moy_Vc * data_gen.L_Vc_gaine_MTA * Math.Max(0, Theta_moy - Theta_vc);
				phi_pertes_hvc_gaines_MTA = data_gen.U_Moy_H_Vc * data_gen.L_H_Vc_gaine_MTA * Math.Max(0, Theta_moy - Theta_hvc);
			}
			#endregion
			#region Finalisation des différentes variables utiles en sortie du module Appartement RT2012 Intergpe chaud mixte



			// Reset to 20 so the losses below never depend on which path ran.
			Theta_vc = 20;
			// Example: Mod_pertes_mixte 1, U_Moy_Vc 0.3, L_Vc 50 and Theta_moy 60 give 0.3 × 50 ×
			// 40 = 600, plus the gaine term.
			Phi_Pertes_Vc = (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Mod_pertes_mixte * data_gen.U_Moy_Vc * data_gen.L_Vc * Math.Max(0, Theta_moy - Theta_vc) + phi_pertes_vc_gaines_MTA;
			// Rebuilt from B2nd and the outside temperature with the same blend used on both
			// paths.
			Theta_hvc = B2nd * Theta_vc + (1 - B2nd) * (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Temp_Ext.Valeur;
			(MonObjetParent as ModuleAppartementRT2012MixteMoteur).Phi_pertes_hvc = (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Mod_pertes_mixte * data_gen.U_Moy_H_Vc * data_gen.L_H_Vc * Math.Max(0, Theta_moy - Theta_hvc) + phi_pertes_hvc_gaines_MTA;
			//Puissance auxilliare sur réseau mixte
			Waux = (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Mod_circ * data_gen.P_Aux + C_aux_gene;
			(MonObjetParent as ModuleAppartementRT2012MixteMoteur).Phi_aux_vc = data_gen.P_Circ_Vc * Waux + Phi_recup;
			// Mirrors the parent's Phi_aux_vc. With Mod_circ 0.633, P_Aux 100 and C_aux_gene 175,
			// Waux is about 238.3, and Phi_aux_vc is P_Circ_Vc times that plus Phi_recup.
			Phi_Aux_Vc = (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Phi_aux_vc;
			(MonObjetParent as ModuleAppartementRT2012MixteMoteur).Q_sys = Phi_Sys_Prim + (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Phi_pertes_hvc + Phi_Pertes_Vc;
			// From here Phi_Sys_Prim includes the losses, so it no longer equals the sum built in
			// the path blocks.
			Phi_Sys_Prim = (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Q_sys;
			// Hand-over: when heating energy is non-zero, this engine keeps the totals and the ECS
			// engine's primary outputs are zeroed. Otherwise the totals are moved to the ECS
			// engine and this engine reports zeros. Each hour, only one of the two engines carries
			// the load.
			if (Q_prim_CH != 0)
			{
				// Clearing these fields keeps the ECS engine from adding the totals a second time.
				MonMoteurAssocieECS.Phi_Sys_Prim_Ecs = 0;
				MonMoteurAssocieECS.W_aux_e = 0;
				MonMoteurAssocieECS.phi_pertes_hvc_prim_e = 0;
				MonMoteurAssocieECS.phi_pertes_vc_prim_e = 0;
				MonMoteurAssocieECS.theta_moy_prim_e = 0;
			}
			else
			{
				// The ECS engine receives this hour's totals, losses and mean temperature as
				// computed above.
				MonMoteurAssocieECS.Phi_Sys_Prim_Ecs = Phi_Sys_Prim;
				MonMoteurAssocieECS.W_aux_e = Waux;
				MonMoteurAssocieECS.phi_pertes_hvc_prim_e = (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Phi_pertes_hvc;
				MonMoteurAssocieECS.phi_pertes_vc_prim_e = Phi_Pertes_Vc;
				MonMoteurAssocieECS.theta_moy_prim_e = Theta_moy;

				// The hot water engine's flag is raised once any of its groups has a draw in this
				// time step. It is cleared first, and the loop stops as soon as it is set.
				MonMoteurAssocieECS.id_encl_e = 0;
				// i_ecs is indexed by the parent's TempsSimulation value, so each ECS group's
				// array must cover that step index.
				for (int i_encl = 0; i_encl < MonMoteurAssocieECS.Dist_Second_ECS_Collection.Count & MonMoteurAssocieECS.id_encl_e == 0; i_encl++)
				{
					if (MonMoteurAssocieECS.Dist_Second_ECS_Collection[i_encl].i_ecs[(MonObjetParent as ModuleAppartementRT2012MixteMoteur).TempsSimulation.Valeur] == 1) MonMoteurAssocieECS.id_encl_e = 1;
				}
				// After the hand-over this engine's outputs are zeroed, including Theta_moy and
				// the parent's Phi_pertes_hvc. The parent's Q_sys still holds the total.
				Phi_Sys_Prim = 0;
				Waux = 0;
				(MonObjetParent as ModuleAppartementRT2012MixteMoteur).Phi_pertes_hvc = 0;
				Phi_Pertes_Vc = 0;
				Theta_moy = 0;
				
			}

			#endregion
		}
		#endregion
		#region IMoteur_Extension Members

		public void Initialise()
		{
		}
		public void Termine(object sender, EventArgs e) { }

		#endregion

		#region Fichier Debug
		/// <summary>
		/// Writes one tab-separated header line to the given writer and then closes it. A fresh
		/// writer is needed for any later line.
		/// </summary>
		public void Entetes_Colonnes_File_Debug_Chc(StreamWriter NomDuStream)
		{
			string leContenu;

			leContenu = "Nom du réseau intergpe chaud";
			leContenu += "\t" + "Index intergpe chaud";
			leContenu += "\t" + "Raccordé à la génération";
			leContenu += "\t" + "Nb de groupe raccordé";
			leContenu += "\t" + "Groupe raccordé Index numéro";
			leContenu += "\t" + "Nom Gestion regul distrib. intergpe chaud";
			leContenu += "\t" + "Index Gestion regul distrib. intergpe chaud";
			leContenu += "\t" + "Nb de distributions secondaires en chaud (data)";
			leContenu += "\t" + "Nom de la distribution secondaire";
			leContenu += "\t" + "Index de la distribution secondaire";
			leContenu += "\t" + "m_IdBoucheConduit Indice du bouche conduit où se trouve l'emetteur contenant cette distribution";
			leContenu += "\t" + "IsConnectedToBoucheConduit Booleen qui indiquent si l'emetteur auquel appartient la distribution se trouve dans une bouche conduit";
			leContenu += "\t" + "Id_Groupe Indice de groupe";
			leContenu += "\t" + @"Type_Prim_Chaud Type de réseau de distribution secondaire 1 - RT_Type_2nd 0 3";
			leContenu = @"Theta_Max_Ch Température maximale de la distribution intergroupes en chauffage °C double 0 100";
			leContenu += "\t" +
						  @"Type_Prim_Chaud Type de réseau de distribution primaire 0 : réseau de distribution virtuel sans pertes,1 : réseau de distribution physique 1 - RT_Type_2nd 0 3";
			leContenu += "\t" + @"PAS DE TEMPS : ";
			leContenu += "\t" + @"Adess Ratio de la surface desservie dans le groupe gr sur la surface totale desservie par la distribution primaire, en refroidissement. - double 0 1";
			leContenu += "\t" + @"Delta_Fonc Indicateur de débit dans le réseau primaire - int 0 1";
			leContenu += "\t" + @"Mod_pertes Coefficient de modulation des pertes de réseaux en fonction de leur gestion. double 0 1";
			leContenu += "\t" + @"Phi_ds_req énergie de chauffage/refroidissement totale requise en entrée du réseau primaire Wh double 0 infini";
			leContenu += "\t" + @"m_Qnom Débit nominal du réseau primaire(dimensionnement) m3/h double -infini infini: ";
			leContenu += "\t" + @"m_Qresid Débit résiduel minimal dû à des circulateurs en régime de fonctionnement permanent m3/h double -infini infini";
			leContenu += "\t" + @"m_Qtot_Req Débit total requis par les réseaux de distributions secondaires m3/h double -infini infini";
			leContenu += "\t" + @"Rat_Bes_Gr Ratio des besoins de chauffage/refroidissement d’un groupe relié à un réseau primaire sur la somme de tous les besoins de chauffage/refroidissement du réseau primaire - Dictionary[int,double] 0 1 -= {0}, Valeur = {1}";
			leContenu += "\t" + @"Rat_Surf_Dess_Gr Ratio de la surface desservie dans le groupe gr sur la surface totale desservie par la distribution primaire, en chauffage/refroidissement- Dictionary[int,double] 0 1= {0}, Valeur = {1}";
			leContenu += "\t" + @"Rat_Surf_Gr Ratio de la surface du groupe gr sur la surface totale desservie par le réseau de distribution primaire en chauffage/refroidissement - Dictionary[int,double] 0 1= {0}, Valeur = {1}";
			leContenu += "\t" + @"Sum_Agr_Prim surface totale des groupes desservie par le réseau de distribution primaire m2 double 0 +infini";
			leContenu += "\t" + @"Theta_air_aval_eq Température d’air équivalente vu par la distribution intergroupes. °C double -infini infini";
			leContenu += "\t" + @"Theta_Depart Température du départ du réseau primaire °C double -infini infini";
			leContenu += "\t" + @"Theta_Max_Ch Température maximale de la distribution du groupe en chauffage °C double 0 100";
			leContenu += "\t" + @"m_IsConnectedToBoucheConduit Booleen qui indiquent si l'emetteur auquel appartient la distribution se trouve dans une bouche conduit bool false";
			leContenu += "\t" + @"Theta_Max_Ch Température maximale de la distribution du groupe en chauffage °C double 0 100";
			leContenu += "\t" + @"Delta_Fonc Indicateur de débit dans le réseau secondaire - int 0 1";
			leContenu += "\t" + @"m_Irelance Indicateur de période de relance au pas de temps h, à transmettre au réseau de distribution primaire - bool false true";
			leContenu += "\t" + @"Mod_pertes Coefficient de modulation des pertes de réseaux en fonction de leur gestion. double 0 1";
			leContenu += "\t" + @"Q2nd_Resid Débit résiduel minimal dû à des circulateurs en régime de fonctionnement permanent m3/h double -infini infini";
			leContenu += "\t" + @"Qeff Débit volumique effectif totale dans le réseau secondaire m3/h double -infini infini";
			leContenu += "\t" + @"Qnom Débit volumique nominal dans le réseau secondaire 1 m3/h double -infini infini";
			leContenu += "\t" + @"Theta_Depart_2nd Température du départ du réseau secondaire au pas de temps h °C double -infini infini";
			leContenu += "\t" + @"Theta_Retour_2nd Température du retour du réseau secondaire au pas de temps h °C double -infini infini";
			leContenu += "\t" + @"Type_Prim_Chaud Type de réseau de distribution secondaire 1 - RT_Type_2nd 0 3 -";
			leContenu += "\t" + @"Mois";
			leContenu += "\t" + @"Jour";
			leContenu += "\t" + @"Pas";
			leContenu += "\t" + @"Theta_amb";
			leContenu += "\t" + @"Theta_vc";
			leContenu += "\t" + @"Text";
			leContenu += "\t" + @"somme_besoins";
			leContenu += "\t" + @"Theta_2nd_e";
			leContenu += "\t" + @"Temp Eau";

			// The whole header goes out as a single WriteLine; closing the writer afterwards
			// flushes it.
			NomDuStream.WriteLine(leContenu);
			NomDuStream.Close();
		}
		/// <summary>
		/// Starts the shared mixed workbook sheet and appends one header row of text cells. The row
		/// matches, cell for cell, what Donnees_Colonnes_File_XML_Debug_Chc appends.
		/// </summary>
		public void Entetes_Colonnes_File_XML_Debug_Chc()
		{
			// Debogage.classeursMixte is passed by ref, so this call may assign a new workbook to
			// the shared field.
			Debogage.InitialiserTableauXML(ref Debogage.classeursMixte, "Intergroupe Mixte (ECS Chaud)");
			// Element returns null when an element is missing, so the workbook must contain a
			// Worksheet holding a Table, or the next Add throws.
			XElement table = Debogage.classeursMixte.Element(Debogage.ss + "Worksheet").Element(Debogage.ss + "Table");
			XElement row = new XElement(Debogage.ss + "Row");
			row.Add(Debogage.CreerCelluleXML(@"Theta_Max_Ch Température maximale de la distribution intergroupes en chauffage °C double 0 100"));
			row.Add(Debogage.CreerCelluleXML(@"Type_Prim_Chaud Type de réseau de distribution primaire 0 : réseau de distribution virtuel sans pertes,1 : réseau de distribution physique 1 - RT_Type_2nd 0 3"));
			row.Add(Debogage.CreerCelluleXML(@"PAS DE TEMPS : "));
			row.Add(Debogage.CreerCelluleXML(@"Adess Ratio de la surface desservie dans le groupe gr sur la surface totale desservie par la distribution primaire, en refroidissement. - double 0 1"));
			row.Add(Debogage.CreerCelluleXML(@"Delta_Fonc Indicateur de débit dans le réseau primaire - int 0 1"));
			row.Add(Debogage.CreerCelluleXML(@"Mod_pertes Coefficient de modulation des pertes de réseaux en fonction de leur gestion. double 0 1"));
			row.Add(Debogage.CreerCelluleXML(@"Phi_ds_req énergie de chauffage/refroidissement totale requise en entrée du réseau primaire Wh double 0 infini"));
			row.Add(Debogage.CreerCelluleXML(@"m_Qnom Débit nominal du réseau primaire(dimensionnement) m3/h double -infini infini: "));
			row.Add(Debogage.CreerCelluleXML(@"m_Qresid Débit résiduel minimal dû à des circulateurs en régime de fonctionnement permanent m3/h double -infini infini"));
			row.Add(Debogage.CreerCelluleXML(@"m_Qtot_Req Débit total requis par les réseaux de distributions secondaires m3/h double -infini infini"));
			row.Add(Debogage.CreerCelluleXML(@"Rat_Bes_Gr Ratio des besoins de chauffage/refroidissement d’un groupe relié à un réseau primaire sur la somme de tous les besoins de chauffage/refroidissement du réseau primaire - Dictionary[int,double] 0 1 -= {0}, Valeur = {1}"));
			row.Add(Debogage.CreerCelluleXML(@"Rat_Surf_Dess_Gr Ratio de la surface desservie dans le groupe gr sur la surface totale desservie par la distribution primaire, en chauffage/refroidissement- Dictionary[int,double] 0 1= {0}, Valeur = {1}"));
			row.Add(Debogage.CreerCelluleXML(@"Rat_Surf_Gr Ratio de la surface du groupe gr sur la surface totale desservie par le réseau de distribution primaire en chauffage/refroidissement - Dictionary[int,double] 0 1= {0}, Valeur = {1}"));
			row.Add(Debogage.CreerCelluleXML(@"Sum_Agr_Prim surface totale des groupes desservie par le réseau de distribution primaire m2 double 0 +infini"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_air_aval_eq Température d’air équivalente vu par la distribution intergroupes. °C double -infini infini"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_Depart Température du départ du réseau primaire °C double -infini infini"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_Max_Ch Température maximale de la distribution du groupe en chauffage °C double 0 100"));
			row.Add(Debogage.CreerCelluleXML(@"m_IsConnectedToBoucheConduit Booleen qui indiquent si l'emetteur auquel appartient la distribution se trouve dans une bouche conduit bool false"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_Max_Ch Température maximale de la distribution du groupe en chauffage °C double 0 100"));
			row.Add(Debogage.CreerCelluleXML(@"Delta_Fonc Indicateur de débit dans le réseau secondaire - int 0 1"));
			row.Add(Debogage.CreerCelluleXML(@"m_Irelance Indicateur de période de relance au pas de temps h, à transmettre au réseau de distribution primaire - bool false true"));
			row.Add(Debogage.CreerCelluleXML(@"Mod_pertes Coefficient de modulation des pertes de réseaux en fonction de leur gestion. double 0 1"));
			row.Add(Debogage.CreerCelluleXML(@"Q2nd_Resid Débit résiduel minimal dû à des circulateurs en régime de fonctionnement permanent m3/h double -infini infini"));
			row.Add(Debogage.CreerCelluleXML(@"Qeff Débit volumique effectif totale dans le réseau secondaire m3/h double -infini infini"));
			row.Add(Debogage.CreerCelluleXML(@"Qnom Débit volumique nominal dans le réseau secondaire 1 m3/h double -infini infini"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_Depart_2nd Température du départ du réseau secondaire au pas de temps h °C double -infini infini"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_Retour_2nd Température du retour du réseau secondaire au pas de temps h °C double -infini infini"));
			row.Add(Debogage.CreerCelluleXML(@"Type_Prim_Chaud Type de réseau de distribution secondaire 1 - RT_Type_2nd 0 3 -"));
			row.Add(Debogage.CreerCelluleXML(@"Mois"));
			row.Add(Debogage.CreerCelluleXML(@"Jour"));
			row.Add(Debogage.CreerCelluleXML(@"Pas"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_amb"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_vc"));
			row.Add(Debogage.CreerCelluleXML(@"Text"));
			row.Add(Debogage.CreerCelluleXML(@"somme_besoins"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_2nd_e"));
			row.Add(Debogage.CreerCelluleXML(@"Temp Eau"));
			// Appending the row to the Table makes it the next row of the sheet.
			table.Add(row);
		}
		/// <summary>
		/// Writes the tab-separated header line for the second debug layout and then closes the
		/// given writer.
		/// </summary>
		public void Entetes_Colonnes_File_Debug_Seb(StreamWriter NomDuStream)
		{
			string leContenu;

			leContenu = "Mois";
			leContenu += "\t" + "Jour";
			leContenu += "\t" + "Pas de temps";
			leContenu += "\t" + @"Temp_Ext";
			leContenu += "\t" + @"Temp_Eau";
			leContenu += "\t" + @"B2nd";
			leContenu += "\t" + @"Phi_Sys_2nd_Ecs pour chaque gpe ECS";
			leContenu += "\t" + @"theta_2nd_e pour chaque gpe ECS";
			leContenu += "\t" + @"sQeff pour chaque gpe CH";
			leContenu += "\t" + @"Theta_dep_ds";
			leContenu += "\t" + @"Theta_ret_ds";
			leContenu += "\t" + @"Q_sys_ch_ds";
			leContenu += "\t" + @"Mod_pertes_ds";
			leContenu += "\t" + @"Nb_groupes";
			leContenu += "\t" + @"Id_Fonction";
			leContenu += "\t" + @"Is_Maintenir_Temp_ECS";
			leContenu += "\t" + @"Is_Maintenir_Temp_CH";
			leContenu += "\t" + @"Is_volume_chauffe";
			leContenu += "\t" + @"Id_Regulation_Circ";
			leContenu += "\t" + @"a";
			leContenu += "\t" + @"b";
			leContenu += "\t" + @"c";
			leContenu += "\t" + @"a_CH";
			leContenu += "\t" + @"b_CH";
			leContenu += "\t" + @"c_CH";
			leContenu += "\t" + @"Theta_in_prim_nom";
			leContenu += "\t" + @"q_maintien_echangeur_ECS";
			leContenu += "\t" + @"q_Maintien_Echangeur_CH";
			leContenu += "\t" + @"Nb_mod";
			leContenu += "\t" + @"Theta_out_prim_maintien_echangeur_ECS";
			leContenu += "\t" + @"Theta_Out_Prim_Maintien_Echangeur_CH";
			leContenu += "\t" + @"Ep_Iso_Echangeur_CH";
			leContenu += "\t" + @"Lambda_Iso_Echangeur_CH";
			leContenu += "\t" + @"Ep_Iso_Echangeur_ECS";
			leContenu += "\t" + @"Lambda_Iso_Echangeur_ECS";
			leContenu += "\t" + @"U_ECS";
			leContenu += "\t" + @"L_ECS";
			leContenu += "\t" + @"U_Mixte";
			leContenu += "\t" + @"L_Mixte";
			leContenu += "\t" + @"U_Chauffage";
			leContenu += "\t" + @"L_Chauffage";
			leContenu += "\t" + @"R_module";
			leContenu += "\t" + @"P_Aux_fct";
			leContenu += "\t" + @"P_Aux_arret";
			leContenu += "\t" + @"q_nom";
			leContenu += "\t" + @"q_resid";
			leContenu += "\t" + @"Is_prod_ECS_CH";
			leContenu += "\t" + @"S_Module";
			leContenu += "\t" + @"q_ECS_Mod";
			leContenu += "\t" + @"q_ECS";
			leContenu += "\t" + @"P_ECS";
			leContenu += "\t" + @"P_CH";
			// These two labels head the columns where the data writer puts the literals 1.163 and
			// 1000.
			leContenu += "\t" + @"ClassGlobale.Cst_Cp_Eau";
			leContenu += "\t" + @"ClassGlobale.Cst_Rho_Eau";
			leContenu += "\t" + @"Theta_2nd_e";
			leContenu += "\t" + @"P_ECS_mod";
			leContenu += "\t" + @"UA_HX_ECS_mod";
			leContenu += "\t" + @"P_CH_mod";
			leContenu += "\t" + @"UA_HX_CH_mod";
			leContenu += "\t" + @"DTLM";
			leContenu += "\t" + @"Delta_Te";
			leContenu += "\t" + @"Delta_Ts";
			leContenu += "\t" + @"Theta_in_prim_ECS";
			leContenu += "\t" + @"Theta_out_prim_ECS";
			leContenu += "\t" + @"Theta_in_prim_CH";
			leContenu += "\t" + @"Theta_out_prim_CH";
			leContenu += "\t" + @"q_prim_ECS";
			leContenu += "\t" + @"Q_prim_ECS";
			leContenu += "\t" + @"Q_prim_CH";
			leContenu += "\t" + @"Temps_ECS";
			leContenu += "\t" + @"q_prim_statique_ECS";
			leContenu += "\t" + @"Theta_out_prim_statique_ECS";
			leContenu += "\t" + @"Theta_in_prim_statique_ECS";
			leContenu += "\t" + @"Q_prim_statique_ECS";
			leContenu += "\t" + @"q_prim_statique_CH";
			leContenu += "\t" + @"Theta_out_prim_statique_CH";
			leContenu += "\t" + @"Theta_in_prim_statique_CH";
			leContenu += "\t" + @"Q_prim_statique_CH";
			leContenu += "\t" + @"Temps_statique_ECS";
			leContenu += "\t" + @"Temps_statique_CH";
			leContenu += "\t" + @"Temps_statique";
			leContenu += "\t" + @"S_ech";
			leContenu += "\t" + @"R_ech_ECS";
			leContenu += "\t" + @"R_ech_CH";
			leContenu += "\t" + @"R_si";
			leContenu += "\t" + @"H_ech_ECS";
			leContenu += "\t" + @"H_ech_CH";
			leContenu += "\t" + @"H_ECS";
			leContenu += "\t" + @"H_mixte";
			leContenu += "\t" + @"H_chauffage";
			leContenu += "\t" + @"H_module";
			leContenu += "\t" + @"Phi_module";
			leContenu += "\t" + @"Phi_module_ECS";
			leContenu += "\t" + @"Phi_module_statique";
			leContenu += "\t" + @"Phi_module_CH";
			leContenu += "\t" + @"Phi_module_ECS_CH";
			leContenu += "\t" + @"Theta_moy_ECS";
			leContenu += "\t" + @"Theta_moy_CH";
			leContenu += "\t" + @"Theta_moy_mixte_ECS_CH";
			leContenu += "\t" + @"Theta_moy_statique_mixte";
			leContenu += "\t" + @"Theta_moy_statique_CH";
			leContenu += "\t" + @"Theta_moy_statique_ECS";
			leContenu += "\t" + @"Theta_amb";
			leContenu += "\t" + @"Theta_vc";
			leContenu += "\t" + @"Theta_hvc";
			leContenu += "\t" + @"Theta_moy_statique";
			leContenu += "\t" + @"q_moyen";
			leContenu += "\t" + @"C_aux_gene";
			leContenu += "\t" + @"C_aux_gene_mod";
			leContenu += "\t" + @"Phi_recup";
			leContenu += "\t" + @"Phi_recup_mod";
			leContenu += "\t" + @"q_ds_nom_ch";
			leContenu += "\t" + @"q_prim_chauffage";
			leContenu += "\t" + @"Temps_ECS_CH";
			leContenu += "\t" + @"Temps_CH";
			leContenu += "\t" + @"Temps_ECS_seule";
			leContenu += "\t" + @"Temps_CH_seul";
			leContenu += "\t" + @"Theta_out_prim";
			leContenu += "\t" + @"Q_totale";
			leContenu += "\t" + @"Mod_circ";
			leContenu += "\t" + @"b_therm";
			leContenu += "\t" + @"Mod_pertes";
			leContenu += "\t" + @"Theta_dep";
			leContenu += "\t" + @"Theta_ret";
			leContenu += "\t" + @"L_vc";
			leContenu += "\t" + @"L_hvc";
			leContenu += "\t" + @"P_Aux";
			leContenu += "\t" + @"P_Circ_Vc";
			leContenu += "\t" + @"U_Moy_Vc";
			leContenu += "\t" + @"U_Moy_H_Vc";
			leContenu += "\t" + @"Theta_moy";
			leContenu += "\t" + @"Q_Sys";
			leContenu += "\t" + @"W_aux";
			leContenu += "\t" + @"Phi_aux_vc";
			leContenu += "\t" + @"Phi_pertes_vc";
			leContenu += "\t" + @"Theta_vc";
			leContenu += "\t" + @"Theta_hvc";
			leContenu += "\t" + @"Phi_pertes_hvc";
			leContenu += "\t" + @"Phi_Sys_Prim_Ecs";
			leContenu += "\t" + @"W_aux_e";
			leContenu += "\t" + @"phi_pertes_hvc_prim_e";
			leContenu += "\t" + @"phi_pertes_vc_prim_e";
			leContenu += "\t" + @"theta_moy_prim_e";

			// Single WriteLine, followed by closing the writer.
			NomDuStream.WriteLine(leContenu);
			NomDuStream.Close();
		}
		/// <summary>
		/// Starts the same mixed workbook sheet, named identically to the Chc one, and appends the
		/// header row for the second layout.
		/// </summary>
		public void Entetes_Colonnes_File_XML_Debug_Seb()
		{
			Debogage.InitialiserTableauXML(ref Debogage.classeursMixte, "Intergroupe Mixte (ECS Chaud)");
			XElement table = Debogage.classeursMixte.Element(Debogage.ss + "Worksheet").Element(Debogage.ss + "Table");
			XElement row = new XElement(Debogage.ss + "Row");
			row.Add(Debogage.CreerCelluleXML(@"Mois"));
			row.Add(Debogage.CreerCelluleXML(@"Jour"));
			row.Add(Debogage.CreerCelluleXML(@"Pas de temps"));
			row.Add(Debogage.CreerCelluleXML(@"Temp_Ext"));
			row.Add(Debogage.CreerCelluleXML(@"Temp_Eau"));
			row.Add(Debogage.CreerCelluleXML(@"B2nd"));
			row.Add(Debogage.CreerCelluleXML(@"Phi_Sys_2nd_Ecs pour chaque gpe ECS"));
			row.Add(Debogage.CreerCelluleXML(@"theta_2nd_e pour chaque gpe ECS"));
			row.Add(Debogage.CreerCelluleXML(@"sQeff pour chaque gpe CH"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_dep_ds"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_ret_ds"));
			row.Add(Debogage.CreerCelluleXML(@"Q_sys_ch_ds"));
			row.Add(Debogage.CreerCelluleXML(@"Mod_pertes_ds"));
			row.Add(Debogage.CreerCelluleXML(@"Nb_groupes"));
			row.Add(Debogage.CreerCelluleXML(@"Id_Fonction"));
			row.Add(Debogage.CreerCelluleXML(@"Is_Maintenir_Temp_ECS"));
			row.Add(Debogage.CreerCelluleXML(@"Is_Maintenir_Temp_CH"));
			row.Add(Debogage.CreerCelluleXML(@"Is_volume_chauffe"));
			row.Add(Debogage.CreerCelluleXML(@"Id_Regulation_Circ"));
			row.Add(Debogage.CreerCelluleXML(@"a"));
			row.Add(Debogage.CreerCelluleXML(@"b"));
			row.Add(Debogage.CreerCelluleXML(@"c"));
			row.Add(Debogage.CreerCelluleXML(@"a_CH"));
			row.Add(Debogage.CreerCelluleXML(@"b_CH"));
			row.Add(Debogage.CreerCelluleXML(@"c_CH"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_in_prim_nom"));
			row.Add(Debogage.CreerCelluleXML(@"q_maintien_echangeur_ECS"));
			row.Add(Debogage.CreerCelluleXML(@"q_Maintien_Echangeur_CH"));
			row.Add(Debogage.CreerCelluleXML(@"Nb_mod"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_out_prim_maintien_echangeur_ECS"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_Out_Prim_Maintien_Echangeur_CH"));
			row.Add(Debogage.CreerCelluleXML(@"Ep_Iso_Echangeur_CH"));
			row.Add(Debogage.CreerCelluleXML(@"Lambda_Iso_Echangeur_CH"));
			row.Add(Debogage.CreerCelluleXML(@"Ep_Iso_Echangeur_ECS"));
			row.Add(Debogage.CreerCelluleXML(@"Lambda_Iso_Echangeur_ECS"));
			row.Add(Debogage.CreerCelluleXML(@"U_ECS"));
			row.Add(Debogage.CreerCelluleXML(@"L_ECS"));
			row.Add(Debogage.CreerCelluleXML(@"U_Mixte"));
			row.Add(Debogage.CreerCelluleXML(@"L_Mixte"));
			row.Add(Debogage.CreerCelluleXML(@"U_Chauffage"));
			row.Add(Debogage.CreerCelluleXML(@"L_Chauffage"));
			row.Add(Debogage.CreerCelluleXML(@"R_module"));
			row.Add(Debogage.CreerCelluleXML(@"P_Aux_fct"));
			row.Add(Debogage.CreerCelluleXML(@"P_Aux_arret"));
			row.Add(Debogage.CreerCelluleXML(@"q_nom"));
			row.Add(Debogage.CreerCelluleXML(@"q_resid"));
			row.Add(Debogage.CreerCelluleXML(@"Is_prod_ECS_CH"));
			row.Add(Debogage.CreerCelluleXML(@"S_Module"));
			row.Add(Debogage.CreerCelluleXML(@"q_ECS_Mod"));
			row.Add(Debogage.CreerCelluleXML(@"q_ECS"));
			row.Add(Debogage.CreerCelluleXML(@"P_ECS"));
			row.Add(Debogage.CreerCelluleXML(@"P_CH"));
			row.Add(Debogage.CreerCelluleXML(@"ClassGlobale.Cst_Cp_Eau"));
			row.Add(Debogage.CreerCelluleXML(@"ClassGlobale.Cst_Rho_Eau"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_2nd_e"));
			row.Add(Debogage.CreerCelluleXML(@"P_ECS_mod"));
			row.Add(Debogage.CreerCelluleXML(@"UA_HX_ECS_mod"));
			row.Add(Debogage.CreerCelluleXML(@"P_CH_mod"));
			row.Add(Debogage.CreerCelluleXML(@"UA_HX_CH_mod"));
			row.Add(Debogage.CreerCelluleXML(@"DTLM"));
			row.Add(Debogage.CreerCelluleXML(@"Delta_Te"));
			row.Add(Debogage.CreerCelluleXML(@"Delta_Ts"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_in_prim_ECS"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_out_prim_ECS"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_in_prim_CH"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_out_prim_CH"));
			row.Add(Debogage.CreerCelluleXML(@"q_prim_ECS"));
			row.Add(Debogage.CreerCelluleXML(@"Q_prim_ECS"));
			row.Add(Debogage.CreerCelluleXML(@"Q_prim_CH"));
			row.Add(Debogage.CreerCelluleXML(@"Temps_ECS"));
			row.Add(Debogage.CreerCelluleXML(@"q_prim_statique_ECS"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_out_prim_statique_ECS"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_in_prim_statique_ECS"));
			row.Add(Debogage.CreerCelluleXML(@"Q_prim_statique_ECS"));
			row.Add(Debogage.CreerCelluleXML(@"q_prim_statique_CH"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_out_prim_statique_CH"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_in_prim_statique_CH"));
			row.Add(Debogage.CreerCelluleXML(@"Q_prim_statique_CH"));
			row.Add(Debogage.CreerCelluleXML(@"Temps_statique_ECS"));
			row.Add(Debogage.CreerCelluleXML(@"Temps_statique_CH"));
			row.Add(Debogage.CreerCelluleXML(@"Temps_statique"));
			row.Add(Debogage.CreerCelluleXML(@"S_ech"));
			row.Add(Debogage.CreerCelluleXML(@"R_ech_ECS"));
			row.Add(Debogage.CreerCelluleXML(@"R_ech_CH"));
			row.Add(Debogage.CreerCelluleXML(@"R_si"));
			row.Add(Debogage.CreerCelluleXML(@"H_ech_ECS"));
			row.Add(Debogage.CreerCelluleXML(@"H_ech_CH"));
			row.Add(Debogage.CreerCelluleXML(@"H_ECS"));
			row.Add(Debogage.CreerCelluleXML(@"H_mixte"));
			row.Add(Debogage.CreerCelluleXML(@"H_chauffage"));
			row.Add(Debogage.CreerCelluleXML(@"H_module"));
			row.Add(Debogage.CreerCelluleXML(@"Phi_module"));
			row.Add(Debogage.CreerCelluleXML(@"Phi_module_ECS"));
			row.Add(Debogage.CreerCelluleXML(@"Phi_module_statique"));
			row.Add(Debogage.CreerCelluleXML(@"Phi_module_CH"));
			row.Add(Debogage.CreerCelluleXML(@"Phi_module_ECS_CH"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_moy_ECS"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_moy_CH"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_moy_mixte_ECS_CH"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_moy_statique_mixte"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_moy_statique_CH"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_moy_statique_ECS"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_amb"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_vc"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_hvc"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_moy_statique"));
			row.Add(Debogage.CreerCelluleXML(@"q_moyen"));
			row.Add(Debogage.CreerCelluleXML(@"C_aux_gene"));
			row.Add(Debogage.CreerCelluleXML(@"C_aux_gene_mod"));
			row.Add(Debogage.CreerCelluleXML(@"Phi_recup"));
			row.Add(Debogage.CreerCelluleXML(@"Phi_recup_mod"));
			row.Add(Debogage.CreerCelluleXML(@"q_ds_nom_ch"));
			row.Add(Debogage.CreerCelluleXML(@"q_prim_chauffage"));
			row.Add(Debogage.CreerCelluleXML(@"Temps_ECS_CH"));
			row.Add(Debogage.CreerCelluleXML(@"Temps_CH"));
			row.Add(Debogage.CreerCelluleXML(@"Temps_ECS_seule"));
			row.Add(Debogage.CreerCelluleXML(@"Temps_CH_seul"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_out_prim"));
			row.Add(Debogage.CreerCelluleXML(@"Q_totale"));
			row.Add(Debogage.CreerCelluleXML(@"Mod_circ"));
			row.Add(Debogage.CreerCelluleXML(@"b_therm"));
			row.Add(Debogage.CreerCelluleXML(@"Mod_pertes"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_dep"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_ret"));
			row.Add(Debogage.CreerCelluleXML(@"L_vc"));
			row.Add(Debogage.CreerCelluleXML(@"L_hvc"));
			row.Add(Debogage.CreerCelluleXML(@"P_Aux"));
			row.Add(Debogage.CreerCelluleXML(@"P_Circ_Vc"));
			row.Add(Debogage.CreerCelluleXML(@"U_Moy_Vc"));
			row.Add(Debogage.CreerCelluleXML(@"U_Moy_H_Vc"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_moy"));
			row.Add(Debogage.CreerCelluleXML(@"Q_Sys"));
			row.Add(Debogage.CreerCelluleXML(@"W_aux"));
			row.Add(Debogage.CreerCelluleXML(@"Phi_aux_vc"));
			row.Add(Debogage.CreerCelluleXML(@"Phi_pertes_vc"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_vc"));
			row.Add(Debogage.CreerCelluleXML(@"Theta_hvc"));
			row.Add(Debogage.CreerCelluleXML(@"Phi_pertes_hvc"));
			row.Add(Debogage.CreerCelluleXML(@"Phi_Sys_Prim"));
			row.Add(Debogage.CreerCelluleXML(@"Q_sys"));
			row.Add(Debogage.CreerCelluleXML(@"Phi_Sys_Prim_Ecs"));
			row.Add(Debogage.CreerCelluleXML(@"W_aux_e"));
			row.Add(Debogage.CreerCelluleXML(@"phi_pertes_hvc_prim_e"));
			row.Add(Debogage.CreerCelluleXML(@"phi_pertes_vc_prim_e"));
			row.Add(Debogage.CreerCelluleXML(@"theta_moy_prim_e"));
			// Appends the header row to the sheet's Table.
			table.Add(row);
		}
		/// <summary>
		/// Builds one tab-separated data line describing the heating regulation engine and its
		/// groups, then closes the given writer. Reading Data here also re-marks the first
		/// distribution as connected.
		/// </summary>
		public void Donnees_Colonnes_File_Debug_Chc(StreamWriter NomDuStream)
		{
			IMoteur_Gestion_Regulation_Intergroupe_Chaud monMoteur = Ges_Reg_Primaire_Chaud;
			NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud data = Data.Ges_Reg_Primaire_Chaud;

			string leContenu;

			leContenu = "";
			// Numbers are formatted with the invariant culture and then passed through
			// Debogage.ConvertirChaineNan before being joined.
			leContenu = Data.Name; // Nom du réseau intergpe chaud
			leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Data.Index, CultureInfo.InvariantCulture)); //Index intergpe chaud
			// Id_Gen comes from a cast of Data to ModuleAppartementRT2012ChaudData.
			leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString((Data as ModuleAppartementRT2012ChaudData).Id_Gen, CultureInfo.InvariantCulture)); //Raccordé à la génération
			leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(List_Gr.Count, CultureInfo.InvariantCulture)); //Nb de groupe raccordé
			// Lists are joined with '|' and the trailing separator is trimmed: List_Gr {3, 7}
			// gives "3|7", and an empty list gives an empty column.
			string SplitGr = "";
			foreach (int Gr in List_Gr)
			{
				SplitGr += Debogage.ConvertirChaineNan(Convert.ToString(Gr, CultureInfo.InvariantCulture)) + '|';
			}
			SplitGr = SplitGr.TrimEnd('|');
			leContenu = leContenu + "\t" + SplitGr; //Groupe raccordé Index numéro
			leContenu = leContenu + "\t" + data.Name; //Nom Gestion regul distrib. intergpe chaud
			leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data.Index, CultureInfo.InvariantCulture)); //Index Gestion regul distrib. intergpe chaud
			leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data.Dist_Second_Chaud_Collection.Count, CultureInfo.InvariantCulture)); //Nb de distributions secondaires en chaud (data)

			string InterGroupe_Chaud_Name = "";
			string InterGroupe_Chaud_Index = "";
			string InterGroupe_Chaud_m_IdBoucheConduit = "";
			string InterGroupe_Chaud_IsConnectedToBoucheConduit = "";
			string InterGroupe_Chaud_Id_Gr = "";
			string InterGroupe_Chaud_Type_Prim_Chaud = "";
			// One pipe-joined column per attribute, with one entry per secondary distribution in
			// collection order.
			foreach (NORBEMEX_Data_Distribution_Groupe_Chaud dist in data.Dist_Second_Chaud_Collection)
			{
				InterGroupe_Chaud_Name = InterGroupe_Chaud_Name + dist.Name + '|';
				InterGroupe_Chaud_Index = InterGroupe_Chaud_Index + Debogage.ConvertirChaineNan(Convert.ToString(dist.Index, CultureInfo.InvariantCulture)) + '|';
				InterGroupe_Chaud_m_IdBoucheConduit = InterGroupe_Chaud_m_IdBoucheConduit + Debogage.ConvertirChaineNan(Convert.ToString(dist.IdBoucheConduit, CultureInfo.InvariantCulture)) + '|';
				InterGroupe_Chaud_IsConnectedToBoucheConduit = InterGroupe_Chaud_IsConnectedToBoucheConduit + Debogage.ConvertirChaineNan(Convert.ToString(dist.IsConnectedToBoucheConduit, CultureInfo.InvariantCulture)) + '|';
				InterGroupe_Chaud_Id_Gr = InterGroupe_Chaud_Id_Gr + Debogage.ConvertirChaineNan(Convert.ToString(dist.Id_Gr, CultureInfo.InvariantCulture)) + '|';
				InterGroupe_Chaud_Type_Prim_Chaud = InterGroupe_Chaud_Type_Prim_Chaud + Debogage.ConvertirChaineNan(Convert.ToString(dist.Type_2nd, CultureInfo.InvariantCulture)) + '|';
			}
			InterGroupe_Chaud_Name = InterGroupe_Chaud_Name.TrimEnd('|');
			InterGroupe_Chaud_Index = InterGroupe_Chaud_Index.TrimEnd('|');
			InterGroupe_Chaud_m_IdBoucheConduit = InterGroupe_Chaud_m_IdBoucheConduit.TrimEnd('|');
			InterGroupe_Chaud_IsConnectedToBoucheConduit = InterGroupe_Chaud_IsConnectedToBoucheConduit.TrimEnd('|');
			InterGroupe_Chaud_Id_Gr = InterGroupe_Chaud_Id_Gr.TrimEnd('|');
			InterGroupe_Chaud_Type_Prim_Chaud = InterGroupe_Chaud_Type_Prim_Chaud.TrimEnd('|');
			leContenu = leContenu + "\t" + InterGroupe_Chaud_Name; //Nom de la distribution secondaire
			leContenu = leContenu + "\t" + InterGroupe_Chaud_Index; //Index de la distribution secondaire
			leContenu = leContenu + "\t" + InterGroupe_Chaud_m_IdBoucheConduit; //m_IdBoucheConduit Indice du bouche conduit où se trouve l'emetteur contenant cette distribution
			leContenu = leContenu + "\t" + InterGroupe_Chaud_IsConnectedToBoucheConduit; //IsConnectedToBoucheConduit Booleen qui indiquent si l'emetteur auquel appartient la distribution se trouve dans une bouche conduit
			leContenu = leContenu + "\t" + InterGroupe_Chaud_Id_Gr; //Id_Groupe Indice de groupe
			leContenu = leContenu + "\t" + InterGroupe_Chaud_Type_Prim_Chaud; //Type_Prim_Chaud Type de réseau de distribution secondaire 1 - RT_Type_2nd 0 3

			leContenu = Debogage.ConvertirChaineNan(Convert.ToString(monMoteur.Theta_Max_Ch, CultureInfo.InvariantCulture)); //Theta_Max_Ch Température maximale de la distribution intergroupes en chauffage °C double 0 100
			leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(monMoteur.Type_Prim, CultureInfo.InvariantCulture)); //Type_Prim_Chaud Type de réseau de distribution primaire 0 : réseau de distribution virtuel sans pertes,1 : réseau de distribution physique 1 - RT_Type_2nd 0 3

			// The simulation step appears here and again near the end of the line.
			leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString((MonObjetParent as ModuleAppartementRT2012MixteMoteur).TempsSimulation.Valeur, CultureInfo.InvariantCulture));
			leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(monMoteur.Adess, CultureInfo.InvariantCulture)); //Adess Ratio de la surface desservie dans le groupe gr sur la surface totale desservie par la distribution primaire, en refroidissement. - double 0 1
			leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(monMoteur.Delta_Fonc, CultureInfo.InvariantCulture)); //Delta_Fonc Indicateur de débit dans le réseau primaire - int 0 1
			leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(monMoteur.Mod_pertes, CultureInfo.InvariantCulture)); //Mod_pertes Coefficient de modulation des pertes de réseaux en fonction de leur gestion. double 0 1
			leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(string.Format("{0:F2}", monMoteur.Phi_ds_req), CultureInfo.InvariantCulture)); //Phi_ds_req énergie de chauffage/refroidissement totale requise en entrée du réseau primaire Wh double 0 infini
			leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(monMoteur.Qnom, CultureInfo.InvariantCulture)); //m_Qnom Débit nominal du réseau primaire(dimensionnement) m3/h double -infini infini
			leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(monMoteur.Qresid, CultureInfo.InvariantCulture)); //m_Qresid Débit résiduel minimal dû à des circulateurs en régime de fonctionnement permanent m3/h double -infini infini
			leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(string.Format("{0:F2}", monMoteur.Qtot_Req), CultureInfo.InvariantCulture)); //m_Qtot_Req Débit total requis par les réseaux de distributions secondaires m3/h double -infini infini


			SplitGr = "";
			// Dictionaries are written as key-value pairs joined by '|': {1: 0.6, 2: 0.4} gives
			// "1-0.6|2-0.4".
			foreach (KeyValuePair<int, double> kvp in monMoteur.Rat_Bes_Gr)
			{
				SplitGr += Debogage.ConvertirChaineNan(Convert.ToString(kvp.Key, CultureInfo.InvariantCulture)) + "-" + Debogage.ConvertirChaineNan(Convert.ToString(kvp.Value, CultureInfo.InvariantCulture)) + '|';
			}
			SplitGr = SplitGr.TrimEnd('|');
			leContenu = leContenu + "\t" + SplitGr; //Rat_Bes_Gr Ratio des besoins de chauffage/refroidissement d’un groupe relié à un réseau primaire sur la somme de tous les besoins de chauffage/refroidissement du réseau primaire - Dictionary[int,double] 0 1 -= {0}, Valeur = {1}
			SplitGr = "";
			foreach (KeyValuePair<int, double> kvp in monMoteur.Rat_Surf_Dess_Gr)
			{
				SplitGr += Debogage.ConvertirChaineNan(Convert.ToString(kvp.Key, CultureInfo.InvariantCulture)) + "-" + Debogage.ConvertirChaineNan(Convert.ToString(kvp.Value, CultureInfo.InvariantCulture)) + '|';
			}
			SplitGr = SplitGr.TrimEnd('|');
			leContenu = leContenu + "\t" + SplitGr; //Rat_Surf_Dess_Gr Ratio de la surface desservie dans le groupe gr sur la surface totale desservie par la distribution primaire, en chauffage/refroidissement- Dictionary[int,double] 0 1= {0}, Valeur = {1}
			SplitGr = "";
			foreach (KeyValuePair<int, double> kvp in monMoteur.Rat_Surf_Gr)
			{
				SplitGr += Debogage.ConvertirChaineNan(Convert.ToString(kvp.Key, CultureInfo.InvariantCulture)) + "-" + Debogage.ConvertirChaineNan(Convert.ToString(kvp.Value)) + '|';
			}
			SplitGr = SplitGr.TrimEnd('|');
			leContenu = leContenu + "\t" + SplitGr; //Rat_Surf_Gr Ratio de la surface du groupe gr sur la surface totale desservie par le réseau de distribution primaire en chauffage/refroidissement - Dictionary[int,double] 0 1= {0}, Valeur = {1}
			leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(monMoteur.Sum_Agr_Prim, CultureInfo.InvariantCulture)); //Sum_Agr_Prim surface totale des groupes desservie par le réseau de distribution primaire m2 double 0 +infini
			leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(string.Format("{0:F2}", monMoteur.Theta_air_aval_eq), CultureInfo.InvariantCulture)); //Theta_air_aval_eq Température d’air équivalente vu par la distribution intergroupes. °C double -infini infini
			leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(string.Format("{0:F2}", monMoteur.Theta_Depart), CultureInfo.InvariantCulture)); //Theta_Depart Température du départ du réseau primaire °C double -infini infini
			leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(monMoteur.Theta_Max_Ch, CultureInfo.InvariantCulture)); //Theta_Max_Ch Température maximale de la distribution du groupe en chauffage °C double 0 100

			string mDataGTHcm_1 = "";
			string mDataGTHcm_2 = "";
			string mDataGTHcm_3 = "";
			string mDataGTHcm_4 = "";
			string mDataGTHcm_5 = "";
			string mDataGTHcm_6 = "";
			string mDataGTHcm_7 = "";
			string mDataGTHcm_8 = "";
			string mDataGTHcm_9 = "";
			string mDataGTHcm_10 = "";
			string mDataGTHcm_11 = "";


			// Per-group values come from the regulation engine's groups, not from the data
			// collection used above.
			foreach (IMoteur_Distribution_Groupe_Chaud gp in monMoteur.Dist_Second_Chaud_Collection)
			{
				mDataGTHcm_1 = mDataGTHcm_1 + Debogage.ConvertirChaineNan(Convert.ToString(gp.IsConnectedToBoucheConduit, CultureInfo.InvariantCulture)) + '|';
				mDataGTHcm_2 = mDataGTHcm_2 + Debogage.ConvertirChaineNan(Convert.ToString(gp.Theta_Max_Ch, CultureInfo.InvariantCulture)) + '|';
				mDataGTHcm_3 = mDataGTHcm_3 + Debogage.ConvertirChaineNan(Convert.ToString(gp.Gestion_Regulation_Chaud.Delta_Fonc, CultureInfo.InvariantCulture)) + '|';
				mDataGTHcm_4 = mDataGTHcm_4 + Debogage.ConvertirChaineNan(Convert.ToString(gp.Gestion_Regulation_Chaud.Irelance, CultureInfo.InvariantCulture)) + '|';
				mDataGTHcm_5 = mDataGTHcm_5 + Debogage.ConvertirChaineNan(Convert.ToString(gp.Gestion_Regulation_Chaud.Mod_pertes, CultureInfo.InvariantCulture)) + '|';
				mDataGTHcm_6 = mDataGTHcm_6 + Debogage.ConvertirChaineNan(Convert.ToString(gp.Gestion_Regulation_Chaud.Q2nd_Resid, CultureInfo.InvariantCulture)) + '|';
				mDataGTHcm_7 = mDataGTHcm_7 + Debogage.ConvertirChaineNan(Convert.ToString(gp.Gestion_Regulation_Chaud.Qeff, CultureInfo.InvariantCulture)) + '|';
				mDataGTHcm_8 = mDataGTHcm_8 + Debogage.ConvertirChaineNan(Convert.ToString(gp.Gestion_Regulation_Chaud.Qnom, CultureInfo.InvariantCulture)) + '|';
				mDataGTHcm_9 = mDataGTHcm_9 + Debogage.ConvertirChaineNan(Convert.ToString(gp.Gestion_Regulation_Chaud.Theta_Depart_2nd, CultureInfo.InvariantCulture)) + '|';
				mDataGTHcm_10 = mDataGTHcm_10 + Debogage.ConvertirChaineNan(Convert.ToString(gp.Gestion_Regulation_Chaud.Theta_Retour_2nd, CultureInfo.InvariantCulture)) + '|';
				mDataGTHcm_11 = mDataGTHcm_11 + Debogage.ConvertirChaineNan(Convert.ToString(gp.Gestion_Regulation_Chaud.Type_2nd, CultureInfo.InvariantCulture)) + '|';
			}

			mDataGTHcm_1 = mDataGTHcm_1.TrimEnd('|');
			mDataGTHcm_2 = mDataGTHcm_2.TrimEnd('|');
			mDataGTHcm_3 = mDataGTHcm_3.TrimEnd('|');
			mDataGTHcm_4 = mDataGTHcm_4.TrimEnd('|');
			mDataGTHcm_5 = mDataGTHcm_5.TrimEnd('|');
			mDataGTHcm_6 = mDataGTHcm_6.TrimEnd('|');
			mDataGTHcm_7 = mDataGTHcm_7.TrimEnd('|');
			mDataGTHcm_8 = mDataGTHcm_8.TrimEnd('|');
			mDataGTHcm_9 = mDataGTHcm_9.TrimEnd('|');
			mDataGTHcm_10 = mDataGTHcm_10.TrimEnd('|');
			mDataGTHcm_11 = mDataGTHcm_11.TrimEnd('|');

			leContenu = leContenu + "\t" + mDataGTHcm_1; //m_IsConnectedToBoucheConduit Booleen qui indiquent si l'emetteur auquel appartient la distribution se trouve dans une bouche conduit bool false
			leContenu = leContenu + "\t" + mDataGTHcm_2;
			leContenu = leContenu + "\t" + mDataGTHcm_3; //Delta_Fonc Indicateur de débit dans le réseau secondaire - int 0 1
			leContenu = leContenu + "\t" + mDataGTHcm_4; //m_Irelance Indicateur de période de relance au pas de temps h, à transmettre au réseau de distribution primaire - bool false true
			leContenu = leContenu + "\t" + mDataGTHcm_5; //Mod_pertes Coefficient de modulation des pertes de réseaux en fonction de leur gestion. double 0 1
			leContenu = leContenu + "\t" + mDataGTHcm_6; //Q2nd_Resid Débit résiduel minimal dû à des circulateurs en régime de fonctionnement permanent m3/h double -infini infini
			leContenu = leContenu + "\t" + mDataGTHcm_7; //Qeff Débit volumique effectif totale dans le réseau secondaire m3/h double -infini infini
			leContenu = leContenu + "\t" + mDataGTHcm_8; //Qnom Débit volumique nominal dans le réseau secondaire 1 m3/h double -infini infini
			leContenu = leContenu + "\t" + mDataGTHcm_9; //Theta_Depart_2nd Température du départ du réseau secondaire au pas de temps h °C double -infini infini
			leContenu = leContenu + "\t" + mDataGTHcm_10; //Theta_Retour_2nd Température du retour du réseau secondaire au pas de temps h °C double -infini infini
			leContenu = leContenu + "\t" + mDataGTHcm_11; //Type_Prim_Chaud Type de réseau de distribution secondaire 1 - RT_Type_2nd 0 3 -

			// Month, day and step are read from the parent engine at the time of writing.
			leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString((MonObjetParent as ModuleAppartementRT2012MixteMoteur).NumMois.Valeur, CultureInfo.InvariantCulture)); // Mois
			leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString((MonObjetParent as ModuleAppartementRT2012MixteMoteur).NumJour.Valeur, CultureInfo.InvariantCulture)); // Jour
			leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString((MonObjetParent as ModuleAppartementRT2012MixteMoteur).TempsSimulation.Valeur, CultureInfo.InvariantCulture)); // Index du Pas de temps
			leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_amb, CultureInfo.InvariantCulture)); // Theta_amb
			leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_vc, CultureInfo.InvariantCulture));
			leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString((MonObjetParent as ModuleAppartementRT2012MixteMoteur).Temp_Ext.Valeur, CultureInfo.InvariantCulture));
			leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(somme_besoins, CultureInfo.InvariantCulture));
			leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_2nd_e, CultureInfo.InvariantCulture));
			leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString((MonObjetParent as ModuleAppartementRT2012MixteMoteur).Temp_Eau.Valeur, CultureInfo.InvariantCulture));

			// Writes the line, then closes the writer.
			NomDuStream.WriteLine(leContenu);
			NomDuStream.Close();
		}
		/// <summary>
		/// Appends one data row to the shared XML sheet, one cell per column of the Chc XML header
		/// and in the same order. It needs the sheet prepared by
		/// Entetes_Colonnes_File_XML_Debug_Chc.
		/// </summary>
		public void Donnees_Colonnes_File_XML_Debug_Chc()
		{
			IMoteur_Gestion_Regulation_Intergroupe_Chaud monMoteur = Ges_Reg_Primaire_Chaud;
			NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud data = Data.Ges_Reg_Primaire_Chaud;
			XElement table = Debogage.classeursMixte.Element(Debogage.ss + "Worksheet").Element(Debogage.ss + "Table");
			XElement row = new XElement(Debogage.ss + "Row");

			// The joined group and distribution strings built here are not placed in the row; only
			// the later joins are.
			string SplitGr = "";
			foreach (int Gr in List_Gr)
			{
				SplitGr += Debogage.ConvertirChaineNan(Convert.ToString(Gr, CultureInfo.InvariantCulture)) + '|';
			}
			SplitGr = SplitGr.TrimEnd('|');

			string InterGroupe_Chaud_Name = "";
			string InterGroupe_Chaud_Index = "";
			string InterGroupe_Chaud_m_IdBoucheConduit = "";
			string InterGroupe_Chaud_IsConnectedToBoucheConduit = "";
			string InterGroupe_Chaud_Id_Gr = "";
			string InterGroupe_Chaud_Type_Prim_Chaud = "";

			foreach (NORBEMEX_Data_Distribution_Groupe_Chaud dist in data.Dist_Second_Chaud_Collection)
			{
				InterGroupe_Chaud_Name = InterGroupe_Chaud_Name + dist.Name + '|';
				InterGroupe_Chaud_Index = InterGroupe_Chaud_Index + Debogage.ConvertirChaineNan(Convert.ToString(dist.Index, CultureInfo.InvariantCulture)) + '|';
				InterGroupe_Chaud_m_IdBoucheConduit = InterGroupe_Chaud_m_IdBoucheConduit + Debogage.ConvertirChaineNan(Convert.ToString(dist.IdBoucheConduit, CultureInfo.InvariantCulture)) + '|';
				InterGroupe_Chaud_IsConnectedToBoucheConduit = InterGroupe_Chaud_IsConnectedToBoucheConduit + Debogage.ConvertirChaineNan(Convert.ToString(dist.IsConnectedToBoucheConduit, CultureInfo.InvariantCulture)) + '|';
				InterGroupe_Chaud_Id_Gr = InterGroupe_Chaud_Id_Gr + Debogage.ConvertirChaineNan(Convert.ToString(dist.Id_Gr, CultureInfo.InvariantCulture)) + '|';
				InterGroupe_Chaud_Type_Prim_Chaud = InterGroupe_Chaud_Type_Prim_Chaud + Debogage.ConvertirChaineNan(Convert.ToString(dist.Type_2nd, CultureInfo.InvariantCulture)) + '|';
			}
			InterGroupe_Chaud_Name = InterGroupe_Chaud_Name.TrimEnd('|');
			InterGroupe_Chaud_Index = InterGroupe_Chaud_Index.TrimEnd('|');
			InterGroupe_Chaud_m_IdBoucheConduit = InterGroupe_Chaud_m_IdBoucheConduit.TrimEnd('|');
			InterGroupe_Chaud_IsConnectedToBoucheConduit = InterGroupe_Chaud_IsConnectedToBoucheConduit.TrimEnd('|');
			InterGroupe_Chaud_Id_Gr = InterGroupe_Chaud_Id_Gr.TrimEnd('|');
			InterGroupe_Chaud_Type_Prim_Chaud = InterGroupe_Chaud_Type_Prim_Chaud.TrimEnd('|');

			// The second argument of CreerCelluleXML varies per cell, -1 or 2; the same pairing is
			// kept in the Seb writer.
			row.Add(Debogage.CreerCelluleXML(monMoteur.Theta_Max_Ch, -1));
			row.Add(Debogage.CreerCelluleXML(Convert.ToString(monMoteur.Type_Prim)));
			row.Add(Debogage.CreerCelluleXML((MonObjetParent as ModuleAppartementRT2012MixteMoteur).TempsSimulation.Valeur));
			row.Add(Debogage.CreerCelluleXML(monMoteur.Adess, -1));
			row.Add(Debogage.CreerCelluleXML(monMoteur.Delta_Fonc));
			row.Add(Debogage.CreerCelluleXML(monMoteur.Mod_pertes, 2));
			row.Add(Debogage.CreerCelluleXML(monMoteur.Phi_ds_req, 2));
			row.Add(Debogage.CreerCelluleXML(monMoteur.Qnom, 2));
			row.Add(Debogage.CreerCelluleXML(monMoteur.Qresid, 2));
			row.Add(Debogage.CreerCelluleXML(monMoteur.Qtot_Req, 2));

			// The dictionary cells use the same key-value joining as the text writer.
			SplitGr = "";
			foreach (KeyValuePair<int, double> kvp in monMoteur.Rat_Bes_Gr)
			{
				SplitGr += Debogage.ConvertirChaineNan(Convert.ToString(kvp.Key, CultureInfo.InvariantCulture)) + "-" + Debogage.ConvertirChaineNan(Convert.ToString(kvp.Value, CultureInfo.InvariantCulture)) + '|';
			}
			SplitGr = SplitGr.TrimEnd('|');
			row.Add(Debogage.CreerCelluleXML(SplitGr));
			SplitGr = "";
			foreach (KeyValuePair<int, double> kvp in monMoteur.Rat_Surf_Dess_Gr)
			{
				SplitGr += Debogage.ConvertirChaineNan(Convert.ToString(kvp.Key, CultureInfo.InvariantCulture)) + "-" + Debogage.ConvertirChaineNan(Convert.ToString(kvp.Value, CultureInfo.InvariantCulture)) + '|';
			}
			SplitGr = SplitGr.TrimEnd('|');
			row.Add(Debogage.CreerCelluleXML(SplitGr));
			SplitGr = "";
			foreach (KeyValuePair<int, double> kvp in monMoteur.Rat_Surf_Gr)
			{
				SplitGr += Debogage.ConvertirChaineNan(Convert.ToString(kvp.Key, CultureInfo.InvariantCulture)) + "-" + Debogage.ConvertirChaineNan(Convert.ToString(kvp.Value)) + '|';
			}
			SplitGr = SplitGr.TrimEnd('|');
			row.Add(Debogage.CreerCelluleXML(SplitGr));
			row.Add(Debogage.CreerCelluleXML(monMoteur.Sum_Agr_Prim, -1));
			row.Add(Debogage.CreerCelluleXML(monMoteur.Theta_air_aval_eq, 2));
			row.Add(Debogage.CreerCelluleXML(monMoteur.Theta_Depart, 2));
			row.Add(Debogage.CreerCelluleXML(monMoteur.Theta_Max_Ch, -1));
			// With exactly one group, typed cells are written. With any other count, including
			// zero, the else branch writes pipe-joined strings, which are empty when there are no
			// groups.
			if (monMoteur.Dist_Second_Chaud_Collection.Count == 1)
			{
				row.Add(Debogage.CreerCelluleXML(Convert.ToString(monMoteur.Dist_Second_Chaud_Collection[0].IsConnectedToBoucheConduit)));
				row.Add(Debogage.CreerCelluleXML(monMoteur.Dist_Second_Chaud_Collection[0].Theta_Max_Ch, -1));
				row.Add(Debogage.CreerCelluleXML(monMoteur.Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud.Delta_Fonc));
				row.Add(Debogage.CreerCelluleXML(Convert.ToString(monMoteur.Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud.Irelance)));
				row.Add(Debogage.CreerCelluleXML(monMoteur.Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud.Mod_pertes, -1));
				row.Add(Debogage.CreerCelluleXML(monMoteur.Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud.Q2nd_Resid, 2));
				row.Add(Debogage.CreerCelluleXML(monMoteur.Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud.Qeff, 2));
				row.Add(Debogage.CreerCelluleXML(monMoteur.Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud.Qnom, 2));
				row.Add(Debogage.CreerCelluleXML(monMoteur.Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud.Theta_Depart_2nd, 2));
				row.Add(Debogage.CreerCelluleXML(monMoteur.Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud.Theta_Retour_2nd, 2));
				row.Add(Debogage.CreerCelluleXML(Convert.ToString(monMoteur.Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud.Type_2nd)));
			}
			else
			{
				string mDataGTHcm_1 = "";
				string mDataGTHcm_2 = "";
				string mDataGTHcm_3 = "";
				string mDataGTHcm_4 = "";
				string mDataGTHcm_5 = "";
				string mDataGTHcm_6 = "";
				string mDataGTHcm_7 = "";
				string mDataGTHcm_8 = "";
				string mDataGTHcm_9 = "";
				string mDataGTHcm_10 = "";
				string mDataGTHcm_11 = "";


				foreach (IMoteur_Distribution_Groupe_Chaud gp in monMoteur.Dist_Second_Chaud_Collection)
				{
					mDataGTHcm_1 = mDataGTHcm_1 + Debogage.ConvertirChaineNan(Convert.ToString(gp.IsConnectedToBoucheConduit, CultureInfo.InvariantCulture)) + '|';
					mDataGTHcm_2 = mDataGTHcm_2 + Debogage.ConvertirChaineNan(Convert.ToString(gp.Theta_Max_Ch, CultureInfo.InvariantCulture)) + '|';
					mDataGTHcm_3 = mDataGTHcm_3 + Debogage.ConvertirChaineNan(Convert.ToString(gp.Gestion_Regulation_Chaud.Delta_Fonc, CultureInfo.InvariantCulture)) + '|';
					mDataGTHcm_4 = mDataGTHcm_4 + Debogage.ConvertirChaineNan(Convert.ToString(gp.Gestion_Regulation_Chaud.Irelance, CultureInfo.InvariantCulture)) + '|';
					mDataGTHcm_5 = mDataGTHcm_5 + Debogage.ConvertirChaineNan(Convert.ToString(gp.Gestion_Regulation_Chaud.Mod_pertes, CultureInfo.InvariantCulture)) + '|';
					mDataGTHcm_6 = mDataGTHcm_6 + Debogage.ConvertirChaineNan(Convert.ToString(gp.Gestion_Regulation_Chaud.Q2nd_Resid, CultureInfo.InvariantCulture)) + '|';
					mDataGTHcm_7 = mDataGTHcm_7 + Debogage.ConvertirChaineNan(Convert.ToString(gp.Gestion_Regulation_Chaud.Qeff, CultureInfo.InvariantCulture)) + '|';
					mDataGTHcm_8 = mDataGTHcm_8 + Debogage.ConvertirChaineNan(Convert.ToString(gp.Gestion_Regulation_Chaud.Qnom, CultureInfo.InvariantCulture)) + '|';
					mDataGTHcm_9 = mDataGTHcm_9 + Debogage.ConvertirChaineNan(Convert.ToString(gp.Gestion_Regulation_Chaud.Theta_Depart_2nd, CultureInfo.InvariantCulture)) + '|';
					mDataGTHcm_10 = mDataGTHcm_10 + Debogage.ConvertirChaineNan(Convert.ToString(gp.Gestion_Regulation_Chaud.Theta_Retour_2nd, CultureInfo.InvariantCulture)) + '|';
					mDataGTHcm_11 = mDataGTHcm_11 + Debogage.ConvertirChaineNan(Convert.ToString(gp.Gestion_Regulation_Chaud.Type_2nd, CultureInfo.InvariantCulture)) + '|';
				}

				mDataGTHcm_1 = mDataGTHcm_1.TrimEnd('|');
				mDataGTHcm_2 = mDataGTHcm_2.TrimEnd('|');
				mDataGTHcm_3 = mDataGTHcm_3.TrimEnd('|');
				mDataGTHcm_4 = mDataGTHcm_4.TrimEnd('|');
				mDataGTHcm_5 = mDataGTHcm_5.TrimEnd('|');
				mDataGTHcm_6 = mDataGTHcm_6.TrimEnd('|');
				mDataGTHcm_7 = mDataGTHcm_7.TrimEnd('|');
				mDataGTHcm_8 = mDataGTHcm_8.TrimEnd('|');
				mDataGTHcm_9 = mDataGTHcm_9.TrimEnd('|');
				mDataGTHcm_10 = mDataGTHcm_10.TrimEnd('|');
				mDataGTHcm_11 = mDataGTHcm_11.TrimEnd('|');

				row.Add(Debogage.CreerCelluleXML(mDataGTHcm_1));
				row.Add(Debogage.CreerCelluleXML(mDataGTHcm_2));
				row.Add(Debogage.CreerCelluleXML(mDataGTHcm_3));
				row.Add(Debogage.CreerCelluleXML(mDataGTHcm_4));
				row.Add(Debogage.CreerCelluleXML(mDataGTHcm_5));
				row.Add(Debogage.CreerCelluleXML(mDataGTHcm_6));
				row.Add(Debogage.CreerCelluleXML(mDataGTHcm_7));
				row.Add(Debogage.CreerCelluleXML(mDataGTHcm_8));
				row.Add(Debogage.CreerCelluleXML(mDataGTHcm_9));
				row.Add(Debogage.CreerCelluleXML(mDataGTHcm_10));
				row.Add(Debogage.CreerCelluleXML(mDataGTHcm_11));
			}


			// Date and step cells close the row, matching the last columns of the header.
			row.Add(Debogage.CreerCelluleXML(Convert.ToString((MonObjetParent as ModuleAppartementRT2012MixteMoteur).NumMois.Valeur))); // Mois
			row.Add(Debogage.CreerCelluleXML((MonObjetParent as ModuleAppartementRT2012MixteMoteur).NumJour.Valeur)); // Jour
			row.Add(Debogage.CreerCelluleXML((MonObjetParent as ModuleAppartementRT2012MixteMoteur).TempsSimulation.Valeur)); // Index du Pas de temps
			row.Add(Debogage.CreerCelluleXML(Theta_amb, -1)); // Theta_amb
			row.Add(Debogage.CreerCelluleXML(Theta_vc, -1));
			row.Add(Debogage.CreerCelluleXML((MonObjetParent as ModuleAppartementRT2012MixteMoteur).Temp_Ext.Valeur, -1));
			row.Add(Debogage.CreerCelluleXML(somme_besoins, 2));
			row.Add(Debogage.CreerCelluleXML(Theta_2nd_e, -1));
			row.Add(Debogage.CreerCelluleXML((MonObjetParent as ModuleAppartementRT2012MixteMoteur).Temp_Eau.Valeur, -1));

			// Adding the row appends it after any previous rows of the sheet.
			table.Add(row);
		}
		/// <summary>
		/// Writes one tab-separated data line of inputs, intermediates and outputs of the last
		/// hour. The line is written, then the writer is closed.
		/// </summary>
		public void Donnees_Colonnes_File_Debug_Seb(StreamWriter NomDuStream)
		{
			// Needs the same parent and mixed data as Init_OnNewHour, read again at writing time.
			var data_gen = (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Data as ModuleAppartementRT2012MixteData;
			IMoteur_Gestion_Regulation_Intergroupe_Chaud monMoteur = Ges_Reg_Primaire_Chaud;
			NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud data = Data.Ges_Reg_Primaire_Chaud;
			string leContenu = "";
			// For a step value of -1 or lower, no fields are formatted and an empty line is
			// written, but the writer is still closed.
			if ((MonObjetParent as ModuleAppartementRT2012MixteMoteur).TempsSimulation.Valeur > -1)
			{
				leContenu = Debogage.ConvertirChaineNan(Convert.ToString((MonObjetParent as ModuleAppartementRT2012MixteMoteur).NumMois.Valeur, CultureInfo.InvariantCulture)); //Mois
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString((MonObjetParent as ModuleAppartementRT2012MixteMoteur).NumJour.Valeur, CultureInfo.InvariantCulture)); //Jour
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString((MonObjetParent as ModuleAppartementRT2012MixteMoteur).TempsSimulation.Valeur, CultureInfo.InvariantCulture)); //Pas de temps
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString((MonObjetParent as ModuleAppartementRT2012MixteMoteur).Temp_Ext.Valeur, CultureInfo.InvariantCulture)); //Temp_Ext
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString((MonObjetParent as ModuleAppartementRT2012MixteMoteur).Temp_Eau.Valeur, CultureInfo.InvariantCulture)); //Temp_Eau
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(B2nd, CultureInfo.InvariantCulture)); //B2nd
				string mDataGTHse = "";
				string mDataTHse = "";
				// ECS groups come from MonMoteurAssocieECS, so it must be set before this writer
				// runs.
				foreach (var distEcs in MonMoteurAssocieECS.Dist_Second_ECS_Collection)
				{
					mDataGTHse = mDataGTHse + Debogage.ConvertirChaineNan(Convert.ToString(distEcs.Phi_Sys_2nd_Ecs, CultureInfo.InvariantCulture)) + '|';
					mDataTHse = mDataTHse + Debogage.ConvertirChaineNan(Convert.ToString(distEcs.theta_2nd_e, CultureInfo.InvariantCulture)) + '|';
				}
				mDataGTHse = mDataGTHse.TrimEnd('|');
				mDataTHse = mDataTHse.TrimEnd('|');
				leContenu = leContenu + "\t" + mDataGTHse; //Phi_Sys_2nd_Ecs pour chaque gpe ECS
				leContenu = leContenu + "\t" + mDataTHse; //theta_2nd_e pour chaque gpe ECS

				string mDataGTHcse = "";
				string mDataGHcse = "";
				string mDataGTHcdse = "";
				string mDataGTHcsse = "";
				foreach (var distChaud in monMoteur.Dist_Second_Chaud_Collection)
				{
					mDataGTHcse = mDataGTHcse + Debogage.ConvertirChaineNan(Convert.ToString(distChaud.Gestion_Regulation_Chaud.Qeff, CultureInfo.InvariantCulture)) + '|';
					mDataGHcse = mDataGHcse + Debogage.ConvertirChaineNan(Convert.ToString(distChaud.Gestion_Regulation_Chaud.Theta_Depart_2nd, CultureInfo.InvariantCulture)) + '|';
					mDataGTHcdse = mDataGTHcdse + Debogage.ConvertirChaineNan(Convert.ToString(distChaud.Gestion_Regulation_Chaud.Theta_Retour_2nd, CultureInfo.InvariantCulture)) + '|';
					mDataGTHcsse = mDataGTHcsse + Debogage.ConvertirChaineNan(Convert.ToString(distChaud.Gestion_Regulation_Chaud.Mod_pertes, CultureInfo.InvariantCulture)) + '|';
				}
				mDataGTHcse = mDataGTHcse.TrimEnd('|');
				mDataGHcse = mDataGHcse.TrimEnd('|');
				mDataGTHcdse = mDataGTHcdse.TrimEnd('|');
				mDataGTHcsse = mDataGTHcsse.TrimEnd('|');
				leContenu = leContenu + "\t" + mDataGTHcse; //sQeff pour chaque gpe CH
				leContenu = leContenu + "\t" + mDataGHcse; //Theta_dep_ds
				leContenu = leContenu + "\t" + mDataGTHcdse; //Theta_ret_ds
				// This column holds this engine's Phi_Sys_Prim as the hour left it, which is zero
				// when the load was handed to the ECS engine.
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Phi_Sys_Prim, CultureInfo.InvariantCulture)); //Q_sys_ch_ds
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(mDataGTHcsse, CultureInfo.InvariantCulture)); //Mod_pertes_ds

				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(List_Gr.Count, CultureInfo.InvariantCulture)); //Nb_groupes
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.Id_Fonction, CultureInfo.InvariantCulture)); //Id_Fonction
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.Is_Maintenir_Temp_ECS, CultureInfo.InvariantCulture)); // Is_Maintenir_Temp_ECS
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.Is_Maintenir_Temp_CH, CultureInfo.InvariantCulture)); // Is_Maintenir_Temp_CH
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.Id_Position, CultureInfo.InvariantCulture)); // Is_volume_chauffe
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.Id_Regulation_Circ, CultureInfo.InvariantCulture)); // Id_Regulation_Circ
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.a, CultureInfo.InvariantCulture)); // a
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.b, CultureInfo.InvariantCulture)); // b
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.c, CultureInfo.InvariantCulture)); // c
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.a_CH, CultureInfo.InvariantCulture)); // a_CH
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.b_CH, CultureInfo.InvariantCulture)); // b_CH
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.c_CH, CultureInfo.InvariantCulture)); // c_CH
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.Theta_In_Prim_Nom, CultureInfo.InvariantCulture)); // Theta_in_prim_nom
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.q_Maintien_Echangeur_ECS, CultureInfo.InvariantCulture)); // q_maintien_echangeur_ECS
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.q_Maintien_Echangeur_CH, CultureInfo.InvariantCulture)); // q_Maintien_Echangeur_CH
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.Nb_Mod, CultureInfo.InvariantCulture)); // Nb_mod
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.Theta_Out_Prim_Maintien_Echangeur_ECS, CultureInfo.InvariantCulture)); // Theta_out_prim_maintien_echangeur_ECS
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.Theta_Out_Prim_Maintien_Echangeur_CH, CultureInfo.InvariantCulture)); // Theta_Out_Prim_Maintien_Echangeur_CH
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.Ep_Iso_Echangeur_CH, CultureInfo.InvariantCulture)); // Ep_Iso_Echangeur_CH
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.Lambda_Iso_Echangeur_CH, CultureInfo.InvariantCulture)); // Lambda_Iso_Echangeur_CH
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.Ep_Iso_Echangeur_ECS, CultureInfo.InvariantCulture)); // Ep_Iso_Echangeur_ECS
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.Lambda_Iso_Echangeur_ECS, CultureInfo.InvariantCulture)); // Lambda_Iso_Echangeur_ECS
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.U_ECS, CultureInfo.InvariantCulture)); // U_ECS
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.L_ECS, CultureInfo.InvariantCulture)); // L_ECS
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.U_Mixte, CultureInfo.InvariantCulture)); // U_Mixte
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.L_Mixte, CultureInfo.InvariantCulture)); // L_Mixte
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.U_Chauffage, CultureInfo.InvariantCulture)); // U_Chauffage
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.L_Chauffage, CultureInfo.InvariantCulture)); // L_Chauffage
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.R_Module, CultureInfo.InvariantCulture)); // R_module
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.P_Aux_Fct, CultureInfo.InvariantCulture)); // P_Aux_fct
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.P_Aux_Arret, CultureInfo.InvariantCulture)); // P_Aux_arret
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.q_Nom, CultureInfo.InvariantCulture)); // q_nom
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.q_Resid, CultureInfo.InvariantCulture)); // q_resid
				// Enum values are written through Convert.ToString, so the column shows the enum's
				// text form.
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.Is_prod_ECS_CH, CultureInfo.InvariantCulture)); // Is_prod_ECS_CH
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(S_Module, CultureInfo.InvariantCulture)); // S_Module
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(q_ECS_Mod, CultureInfo.InvariantCulture)); // q_ECS_Mod
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(q_ECS, CultureInfo.InvariantCulture)); // q_ECS
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(P_ECS, CultureInfo.InvariantCulture)); // P_ECS
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(P_CH, CultureInfo.InvariantCulture)); // P_CH
				// The water constants are written as the literals 1.163 and 1000, whose product is
				// the 1163 used in Init_OnNewHour.
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(1.163, CultureInfo.InvariantCulture)); // ClassGlobale.Cst_Cp_Eau
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(1000d, CultureInfo.InvariantCulture)); // ClassGlobale.Cst_Rho_Eau
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_2nd_e, CultureInfo.InvariantCulture)); // Theta_2nd_e
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(P_ECS_mod, CultureInfo.InvariantCulture)); // P_ECS_mod
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(UA_HX_ECS_mod, CultureInfo.InvariantCulture)); // UA_HX_ECS_mod
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(P_CH_mod, CultureInfo.InvariantCulture)); // P_CH_mod
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(UA_HX_CH_mod, CultureInfo.InvariantCulture)); // UA_HX_CH_mod
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(DTLM, CultureInfo.InvariantCulture)); // DTLM
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Delta_Te, CultureInfo.InvariantCulture)); // Delta_Te
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Delta_Ts, CultureInfo.InvariantCulture)); // Delta_Ts
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_in_prim_ECS, CultureInfo.InvariantCulture)); // Theta_in_prim_ECS
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_out_prim_ECS, CultureInfo.InvariantCulture)); // Theta_out_prim_ECS
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_in_prim_CH, CultureInfo.InvariantCulture)); // Theta_in_prim_CH
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_out_prim_CH, CultureInfo.InvariantCulture)); // Theta_out_prim_CH
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(q_prim_ECS, CultureInfo.InvariantCulture)); // q_prim_ECS
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Q_prim_ECS, CultureInfo.InvariantCulture)); // Q_prim_ECS
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Q_prim_CH, CultureInfo.InvariantCulture)); // Q_prim_CH
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Temps_ECS, CultureInfo.InvariantCulture)); // Temps_ECS
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(q_prim_statique_ECS, CultureInfo.InvariantCulture)); // q_prim_statique_ECS
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_out_prim_statique_ECS, CultureInfo.InvariantCulture)); // Theta_out_prim_statique_ECS
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_in_prim_statique_ECS, CultureInfo.InvariantCulture)); // Theta_in_prim_statique_ECS
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Q_prim_statique_ECS, CultureInfo.InvariantCulture)); // Q_prim_statique_ECS
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(q_prim_statique_CH, CultureInfo.InvariantCulture)); // q_prim_statique_CH
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_out_prim_statique_CH, CultureInfo.InvariantCulture)); // Theta_out_prim_statique_CH
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_in_prim_statique_CH, CultureInfo.InvariantCulture)); // Theta_in_prim_statique_CH
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Q_prim_statique_CH, CultureInfo.InvariantCulture)); // Q_prim_statique_CH
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Temps_statique_ECS, CultureInfo.InvariantCulture)); // Temps_statique_ECS
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Temps_statique_CH, CultureInfo.InvariantCulture)); // Temps_statique_CH
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Temps_statique, CultureInfo.InvariantCulture)); // Temps_statique
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(S_ech, CultureInfo.InvariantCulture)); // S_ech
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(R_ech_ECS, CultureInfo.InvariantCulture)); // R_ech_ECS
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(R_ech_CH, CultureInfo.InvariantCulture)); // R_ech_CH
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(R_si, CultureInfo.InvariantCulture)); // R_si
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(H_ech_ECS, CultureInfo.InvariantCulture)); // H_ech_ECS
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(H_ech_CH, CultureInfo.InvariantCulture)); // H_ech_CH
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(H_ECS, CultureInfo.InvariantCulture)); // H_ECS
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(H_mixte, CultureInfo.InvariantCulture)); // H_mixte
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(H_chauffage, CultureInfo.InvariantCulture)); // H_chauffage
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(H_module, CultureInfo.InvariantCulture)); // H_module
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Phi_module, CultureInfo.InvariantCulture)); // Phi_module
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Phi_module_ECS, CultureInfo.InvariantCulture)); // Phi_module_ECS
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Phi_module_statique, CultureInfo.InvariantCulture)); // Phi_module_statique
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Phi_module_CH, CultureInfo.InvariantCulture)); // Phi_module_CH
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Phi_module_ECS_CH, CultureInfo.InvariantCulture)); // Phi_module_ECS_CH
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_moy_ECS, CultureInfo.InvariantCulture)); // Theta_moy_ECS
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_moy_CH, CultureInfo.InvariantCulture)); // Theta_moy_CH
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_moy_mixte_ECS_CH, CultureInfo.InvariantCulture)); // Theta_moy_mixte_ECS_CH
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_moy_statique_mixte, CultureInfo.InvariantCulture)); // Theta_moy_statique_mixte
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_moy_statique_CH, CultureInfo.InvariantCulture)); // Theta_moy_statique_CH
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_moy_statique_ECS, CultureInfo.InvariantCulture)); // Theta_moy_statique_ECS
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_amb, CultureInfo.InvariantCulture)); // Theta_amb
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_vc, CultureInfo.InvariantCulture)); // Theta_vc
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_hvc, CultureInfo.InvariantCulture)); // Theta_hvc
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_moy_statique, CultureInfo.InvariantCulture)); // Theta_moy_statique
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(q_moyen, CultureInfo.InvariantCulture)); // q_moyen
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(C_aux_gene, CultureInfo.InvariantCulture)); // C_aux_gene
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(C_aux_gene_mod, CultureInfo.InvariantCulture)); // C_aux_gene_mod
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Phi_recup, CultureInfo.InvariantCulture)); // Phi_recup
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Phi_recup_mod, CultureInfo.InvariantCulture)); // Phi_recup_mod
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(q_ds_nom_ch, CultureInfo.InvariantCulture)); // q_ds_nom_ch
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(q_prim_chauffage, CultureInfo.InvariantCulture)); // q_prim_chauffage
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Temps_ECS_CH, CultureInfo.InvariantCulture)); // Temps_ECS_CH
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Temps_CH, CultureInfo.InvariantCulture)); // Temps_CH
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Temps_ECS_seule, CultureInfo.InvariantCulture)); // Temps_ECS_seule
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Temps_CH_seul, CultureInfo.InvariantCulture)); // Temps_CH_seul
				// The parent's Theta_out_prim is written here and again under Theta_ret. Theta_dep
				// is the adjusted Theta_In_Prim_Nom.
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString((MonObjetParent as ModuleAppartementRT2012MixteMoteur).Theta_out_prim, CultureInfo.InvariantCulture)); // Theta_out_prim
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString((MonObjetParent as ModuleAppartementRT2012MixteMoteur).Q_sys, CultureInfo.InvariantCulture)); // Q_totale
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString((MonObjetParent as ModuleAppartementRT2012MixteMoteur).Mod_circ, CultureInfo.InvariantCulture)); // Mod_circ
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(B2nd, CultureInfo.InvariantCulture)); // b_therm
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Ges_Reg_Primaire_Chaud.Mod_pertes, CultureInfo.InvariantCulture)); // Mod_pertes
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.Theta_In_Prim_Nom, CultureInfo.InvariantCulture)); // Theta_dep
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString((MonObjetParent as ModuleAppartementRT2012MixteMoteur).Theta_out_prim, CultureInfo.InvariantCulture)); // Theta_ret
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.L_Vc, CultureInfo.InvariantCulture)); // L_vc
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.L_H_Vc, CultureInfo.InvariantCulture)); // L_hvc
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.P_Aux, CultureInfo.InvariantCulture)); // P_Aux
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.P_Circ_Vc, CultureInfo.InvariantCulture)); // P_Circ_Vc
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.U_Moy_Vc, CultureInfo.InvariantCulture)); // U_Moy_Vc
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(data_gen.U_Moy_H_Vc, CultureInfo.InvariantCulture)); // U_Moy_H_Vc
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_moy, CultureInfo.InvariantCulture)); //Theta_moy
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString((MonObjetParent as ModuleAppartementRT2012MixteMoteur).Q_sys, CultureInfo.InvariantCulture)); //Q_sys
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Waux, CultureInfo.InvariantCulture)); //W_aux
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString((MonObjetParent as ModuleAppartementRT2012MixteMoteur).Phi_aux_vc, CultureInfo.InvariantCulture)); //Phi_aux_vc
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Phi_Pertes_Vc, CultureInfo.InvariantCulture)); //Phi_pertes_vc
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_vc, CultureInfo.InvariantCulture)); //Theta_vc
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Theta_hvc, CultureInfo.InvariantCulture)); //Theta_hvc
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString((MonObjetParent as ModuleAppartementRT2012MixteMoteur).Phi_pertes_hvc, CultureInfo.InvariantCulture)); //Phi_pertes_hvc
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(Phi_Sys_Prim, CultureInfo.InvariantCulture)); //Phi_Sys_Prim
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString((MonObjetParent as ModuleAppartementRT2012MixteMoteur).Q_sys, CultureInfo.InvariantCulture)); //Q_sys

				// The ECS engine's outputs show where the hand-over put this hour's totals.
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(MonMoteurAssocieECS.Phi_Sys_Prim_Ecs, CultureInfo.InvariantCulture)); //Phi_Sys_Prim_Ecs
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(MonMoteurAssocieECS.W_aux_e, CultureInfo.InvariantCulture)); //W_aux_e
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(MonMoteurAssocieECS.phi_pertes_hvc_prim_e, CultureInfo.InvariantCulture)); //phi_pertes_hvc_prim_e
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(MonMoteurAssocieECS.phi_pertes_vc_prim_e, CultureInfo.InvariantCulture)); //phi_pertes_vc_prim_e
				leContenu = leContenu + "\t" + Debogage.ConvertirChaineNan(Convert.ToString(MonMoteurAssocieECS.theta_moy_prim_e, CultureInfo.InvariantCulture)); //theta_moy_prim_e
			}
			// Written and closed whether or not the step test passed.
			NomDuStream.WriteLine(leContenu);
			NomDuStream.Close();

		}
		/// <summary>
		/// Appends one data row for the second layout to the shared XML sheet, one cell per column
		/// of its header and in the same order.
		/// </summary>
		public void Donnees_Colonnes_File_XML_Debug_Seb()
		{
			var data_gen = (MonObjetParent as ModuleAppartementRT2012MixteMoteur).Data as ModuleAppartementRT2012MixteData;
			IMoteur_Gestion_Regulation_Intergroupe_Chaud monMoteur = Ges_Reg_Primaire_Chaud;
			NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud data = Data.Ges_Reg_Primaire_Chaud;
			XElement table = Debogage.classeursMixte.Element(Debogage.ss + "Worksheet").Element(Debogage.ss + "Table");
			XElement row = new XElement(Debogage.ss + "Row");

			row.Add(Debogage.CreerCelluleXML(Convert.ToString((MonObjetParent as ModuleAppartementRT2012MixteMoteur).NumMois.Valeur))); //Mois
			row.Add(Debogage.CreerCelluleXML((MonObjetParent as ModuleAppartementRT2012MixteMoteur).NumJour.Valeur)); //Jour
			row.Add(Debogage.CreerCelluleXML((MonObjetParent as ModuleAppartementRT2012MixteMoteur).TempsSimulation.Valeur)); //Pas de temps
			row.Add(Debogage.CreerCelluleXML(Convert.ToDouble((MonObjetParent as ModuleAppartementRT2012MixteMoteur).Temp_Ext.Valeur), -1)); //Temp_Ext
			row.Add(Debogage.CreerCelluleXML(Convert.ToDouble((MonObjetParent as ModuleAppartementRT2012MixteMoteur).Temp_Eau.Valeur), -1)); //Temp_Eau
			row.Add(Debogage.CreerCelluleXML(B2nd, -1)); //B2nd

			// One ECS group gets numeric cells. Any other count gets pipe-joined strings, which
			// are empty when there are no groups.
			if (MonMoteurAssocieECS.Dist_Second_ECS_Collection.Count == 1)
			{
				row.Add(Debogage.CreerCelluleXML(MonMoteurAssocieECS.Dist_Second_ECS_Collection[0].Phi_Sys_2nd_Ecs, 2));
				row.Add(Debogage.CreerCelluleXML(MonMoteurAssocieECS.Dist_Second_ECS_Collection[0].theta_2nd_e, 2));
			}
			else
			{
				string mDataGTHse = "";
				string mDataTHse = "";
				foreach (var distEcs in MonMoteurAssocieECS.Dist_Second_ECS_Collection)
				{
					mDataGTHse = mDataGTHse + Debogage.ConvertirChaineNan(Convert.ToString(distEcs.Phi_Sys_2nd_Ecs, CultureInfo.InvariantCulture)) + '|';
					mDataTHse = mDataTHse + Debogage.ConvertirChaineNan(Convert.ToString(distEcs.theta_2nd_e, CultureInfo.InvariantCulture)) + '|';
				}
				mDataGTHse = mDataGTHse.TrimEnd('|');
				mDataTHse = mDataTHse.TrimEnd('|');
				row.Add(Debogage.CreerCelluleXML(mDataGTHse)); //Phi_Sys_2nd_Ecs pour chaque gpe ECS
				row.Add(Debogage.CreerCelluleXML(mDataTHse)); //theta_2nd_e pour chaque gpe ECS
			}

			// One heating group gets numeric cells, with Phi_ds_req in the Q_sys_ch_ds column. Any
			// other count gets pipe-joined strings, with the parent's Q_sys in that column.
			if (monMoteur.Dist_Second_Chaud_Collection.Count == 1)
			{
				row.Add(Debogage.CreerCelluleXML(monMoteur.Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud.Qeff, 2)); //sQeff pour chaque gpe CH
				row.Add(Debogage.CreerCelluleXML(monMoteur.Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud.Theta_Depart_2nd, 2)); //Theta_dep_ds
				row.Add(Debogage.CreerCelluleXML(monMoteur.Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud.Theta_Retour_2nd, 2)); //Theta_ret_ds
				row.Add(Debogage.CreerCelluleXML(monMoteur.Phi_ds_req, 2)); //Q_sys_ch_ds
				row.Add(Debogage.CreerCelluleXML(monMoteur.Dist_Second_Chaud_Collection[0].Gestion_Regulation_Chaud.Mod_pertes, 2)); //Mod_pertes_ds
			}
			else
			{
				string mDataGTHcm_1 = "";
				string mDataGTHcm_2 = "";
				string mDataGTHcm_3 = "";
				string mDataGTHcm_4 = "";

				foreach (IMoteur_Distribution_Groupe_Chaud gp in monMoteur.Dist_Second_Chaud_Collection)
				{
					mDataGTHcm_1 = mDataGTHcm_1 + Debogage.ConvertirChaineNan(Convert.ToString(gp.Gestion_Regulation_Chaud.Qeff, CultureInfo.InvariantCulture)) + '|';
					mDataGTHcm_2 = mDataGTHcm_2 + Debogage.ConvertirChaineNan(Convert.ToString(gp.Gestion_Regulation_Chaud.Theta_Depart_2nd, CultureInfo.InvariantCulture)) + '|';
					mDataGTHcm_3 = mDataGTHcm_3 + Debogage.ConvertirChaineNan(Convert.ToString(gp.Gestion_Regulation_Chaud.Theta_Retour_2nd, CultureInfo.InvariantCulture)) + '|';
					mDataGTHcm_4 = mDataGTHcm_4 + Debogage.ConvertirChaineNan(Convert.ToString(gp.Gestion_Regulation_Chaud.Mod_pertes, CultureInfo.InvariantCulture)) + '|';
				}

				mDataGTHcm_1 = mDataGTHcm_1.TrimEnd('|');
				mDataGTHcm_2 = mDataGTHcm_2.TrimEnd('|');
				mDataGTHcm_3 = mDataGTHcm_3.TrimEnd('|');
				mDataGTHcm_4 = mDataGTHcm_4.TrimEnd('|');

				row.Add(Debogage.CreerCelluleXML(mDataGTHcm_1)); //sQeff pour chaque gpe CH
				row.Add(Debogage.CreerCelluleXML(mDataGTHcm_2)); //Theta_dep_ds
				row.Add(Debogage.CreerCelluleXML(mDataGTHcm_3)); //Theta_ret_ds
				row.Add(Debogage.CreerCelluleXML((MonObjetParent as ModuleAppartementRT2012MixteMoteur).Q_sys, -1)); //Q_sys_ch_ds
				row.Add(Debogage.CreerCelluleXML(mDataGTHcm_4)); //Mod_pertes_ds
			}


			// From here the row follows the header one cell per column, with enums written as
			// text.
			row.Add(Debogage.CreerCelluleXML(List_Gr.Count)); //Nb_groupes
			row.Add(Debogage.CreerCelluleXML(Convert.ToString(data_gen.Id_Fonction))); //  Id_Fonction
			row.Add(Debogage.CreerCelluleXML(Convert.ToString(data_gen.Is_Maintenir_Temp_ECS))); // Is_Maintenir_Temp_ECS
			row.Add(Debogage.CreerCelluleXML(Convert.ToString(data_gen.Is_Maintenir_Temp_CH))); // Is_Maintenir_Temp_CH
			row.Add(Debogage.CreerCelluleXML(Convert.ToString(data_gen.Id_Position))); // Is_volume_chauffe
			row.Add(Debogage.CreerCelluleXML(Convert.ToString(data_gen.Id_Regulation_Circ))); // Id_Regulation_Circ
			row.Add(Debogage.CreerCelluleXML(data_gen.a, -1)); // a
			row.Add(Debogage.CreerCelluleXML(data_gen.b, -1)); // b
			row.Add(Debogage.CreerCelluleXML(data_gen.c, -1)); // c
			row.Add(Debogage.CreerCelluleXML(data_gen.a_CH, -1)); // a_CH
			row.Add(Debogage.CreerCelluleXML(data_gen.b_CH, -1)); // b_CH
			row.Add(Debogage.CreerCelluleXML(data_gen.c_CH, -1)); // c_CH
			row.Add(Debogage.CreerCelluleXML(data_gen.Theta_In_Prim_Nom, -1)); // Theta_in_prim_nom
			row.Add(Debogage.CreerCelluleXML(data_gen.q_Maintien_Echangeur_ECS, -1)); // q_maintien_echangeur_ECS
			row.Add(Debogage.CreerCelluleXML(data_gen.q_Maintien_Echangeur_CH, -1)); // q_Maintien_Echangeur_CH
			row.Add(Debogage.CreerCelluleXML(data_gen.Nb_Mod, -1)); // Nb_mod
			row.Add(Debogage.CreerCelluleXML(data_gen.Theta_Out_Prim_Maintien_Echangeur_ECS, 2)); // Theta_out_prim_maintien_echangeur_ECS
			row.Add(Debogage.CreerCelluleXML(data_gen.Theta_Out_Prim_Maintien_Echangeur_CH, 2)); // Theta_Out_Prim_Maintien_Echangeur_CH
			row.Add(Debogage.CreerCelluleXML(data_gen.Ep_Iso_Echangeur_CH, -1)); // Ep_Iso_Echangeur_CH
			row.Add(Debogage.CreerCelluleXML(data_gen.Lambda_Iso_Echangeur_CH, -1)); // Lambda_Iso_Echangeur_CH
			row.Add(Debogage.CreerCelluleXML(data_gen.Ep_Iso_Echangeur_ECS, -1)); // Ep_Iso_Echangeur_ECS
			row.Add(Debogage.CreerCelluleXML(data_gen.Lambda_Iso_Echangeur_ECS, -1)); // Lambda_Iso_Echangeur_ECS
			row.Add(Debogage.CreerCelluleXML(data_gen.U_ECS, -1)); // U_ECS
			row.Add(Debogage.CreerCelluleXML(data_gen.L_ECS, -1)); // L_ECS
			row.Add(Debogage.CreerCelluleXML(data_gen.U_Mixte, -1)); // U_Mixte
			row.Add(Debogage.CreerCelluleXML(data_gen.L_Mixte, -1)); // L_Mixte
			row.Add(Debogage.CreerCelluleXML(data_gen.U_Chauffage, -1)); // U_Chauffage
			row.Add(Debogage.CreerCelluleXML(data_gen.L_Chauffage, -1)); // L_Chauffage
			row.Add(Debogage.CreerCelluleXML(data_gen.R_Module, -1)); // R_module
			row.Add(Debogage.CreerCelluleXML(data_gen.P_Aux_Fct, -1)); // P_Aux_fct
			row.Add(Debogage.CreerCelluleXML(data_gen.P_Aux_Arret, -1)); // P_Aux_arret
			row.Add(Debogage.CreerCelluleXML(data_gen.q_Nom, -1)); // q_nom
			row.Add(Debogage.CreerCelluleXML(data_gen.q_Resid, -1)); // q_resid
			row.Add(Debogage.CreerCelluleXML(Convert.ToString(data_gen.Is_prod_ECS_CH))); // Is_prod_ECS_CH
			row.Add(Debogage.CreerCelluleXML(S_Module, -1)); // S_Module
			row.Add(Debogage.CreerCelluleXML(q_ECS_Mod, 2)); // q_ECS_Mod
			row.Add(Debogage.CreerCelluleXML(q_ECS, 2)); // q_ECS
			row.Add(Debogage.CreerCelluleXML(P_ECS, 2)); // P_ECS
			row.Add(Debogage.CreerCelluleXML(P_CH, 2)); // P_CH
			// Same literal water constants as the text writer.
			row.Add(Debogage.CreerCelluleXML(1.163, -1)); // ClassGlobale.Cst_Cp_Eau
			row.Add(Debogage.CreerCelluleXML(1000d, -1)); // ClassGlobale.Cst_Rho_Eau
			row.Add(Debogage.CreerCelluleXML(Theta_2nd_e, 2)); // Theta_2nd_e
			row.Add(Debogage.CreerCelluleXML(P_ECS_mod, 2)); // P_ECS_mod
			row.Add(Debogage.CreerCelluleXML(UA_HX_ECS_mod, 2)); // UA_HX_ECS_mod
			row.Add(Debogage.CreerCelluleXML(P_CH_mod, -1)); // P_CH_mod
			row.Add(Debogage.CreerCelluleXML(UA_HX_CH_mod, 2)); // UA_HX_CH_mod
			row.Add(Debogage.CreerCelluleXML(DTLM, -1)); // DTLM
			row.Add(Debogage.CreerCelluleXML(Delta_Te, -1)); // Delta_Te
			row.Add(Debogage.CreerCelluleXML(Delta_Ts, -1)); // Delta_Ts
			row.Add(Debogage.CreerCelluleXML(Theta_in_prim_ECS, 2)); // Theta_in_prim_ECS
			row.Add(Debogage.CreerCelluleXML(Theta_out_prim_ECS, 2)); // Theta_out_prim_ECS
			row.Add(Debogage.CreerCelluleXML(Theta_in_prim_CH, 2)); // Theta_in_prim_CH
			row.Add(Debogage.CreerCelluleXML(Theta_out_prim_CH, 2)); // Theta_out_prim_CH
			row.Add(Debogage.CreerCelluleXML(q_prim_ECS, 2)); // q_prim_ECS
			row.Add(Debogage.CreerCelluleXML(Q_prim_ECS, 2)); // Q_prim_ECS
			row.Add(Debogage.CreerCelluleXML(Q_prim_CH, 2)); // Q_prim_CH
			row.Add(Debogage.CreerCelluleXML(Temps_ECS, 2)); // Temps_ECS
			row.Add(Debogage.CreerCelluleXML(q_prim_statique_ECS, -1)); // q_prim_statique_ECS
			row.Add(Debogage.CreerCelluleXML(Theta_out_prim_statique_ECS, -1)); // Theta_out_prim_statique_ECS
			row.Add(Debogage.CreerCelluleXML(Theta_in_prim_statique_ECS, -1)); // Theta_in_prim_statique_ECS
			row.Add(Debogage.CreerCelluleXML(Q_prim_statique_ECS, -1)); // Q_prim_statique_ECS
			row.Add(Debogage.CreerCelluleXML(q_prim_statique_CH, -1)); // q_prim_statique_CH
			row.Add(Debogage.CreerCelluleXML(Theta_out_prim_statique_CH, -1)); // Theta_out_prim_statique_CH
			row.Add(Debogage.CreerCelluleXML(Theta_in_prim_statique_CH, -1)); // Theta_in_prim_statique_CH
			row.Add(Debogage.CreerCelluleXML(Q_prim_statique_CH, -1)); // Q_prim_statique_CH
			row.Add(Debogage.CreerCelluleXML(Temps_statique_ECS, 2)); // Temps_statique_ECS
			row.Add(Debogage.CreerCelluleXML(Temps_statique_CH, 2)); // Temps_statique_CH
			row.Add(Debogage.CreerCelluleXML(Temps_statique, 2)); // Temps_statique
			row.Add(Debogage.CreerCelluleXML(S_ech, -1)); // S_ech
			row.Add(Debogage.CreerCelluleXML(R_ech_ECS, -1)); // R_ech_ECS
			row.Add(Debogage.CreerCelluleXML(R_ech_CH, -1)); // R_ech_CH
			row.Add(Debogage.CreerCelluleXML(R_si, 2)); // R_si
			row.Add(Debogage.CreerCelluleXML(H_ech_ECS, 2)); // H_ech_ECS
			row.Add(Debogage.CreerCelluleXML(H_ech_CH, 2)); // H_ech_CH
			row.Add(Debogage.CreerCelluleXML(H_ECS, 2)); // H_ECS
			row.Add(Debogage.CreerCelluleXML(H_mixte, 2)); // H_mixte
			row.Add(Debogage.CreerCelluleXML(H_chauffage, 2)); // H_chauffage
			row.Add(Debogage.CreerCelluleXML(H_module, 2)); // H_module
			row.Add(Debogage.CreerCelluleXML(Phi_module, 2)); // Phi_module
			row.Add(Debogage.CreerCelluleXML(Phi_module_ECS, 2)); // Phi_module_ECS
			row.Add(Debogage.CreerCelluleXML(Phi_module_statique, 2)); // Phi_module_statique
			row.Add(Debogage.CreerCelluleXML(Phi_module_CH, 2)); // Phi_module_CH
			row.Add(Debogage.CreerCelluleXML(Phi_module_ECS_CH, 2)); // Phi_module_ECS_CH
			row.Add(Debogage.CreerCelluleXML(Theta_moy_ECS, 2)); // Theta_moy_ECS
			row.Add(Debogage.CreerCelluleXML(Theta_moy_CH, 2)); // Theta_moy_CH
			row.Add(Debogage.CreerCelluleXML(Theta_moy_mixte_ECS_CH, 2)); // Theta_moy_mixte_ECS_CH
			row.Add(Debogage.CreerCelluleXML(Theta_moy_statique_mixte, 2)); // Theta_moy_statique_mixte
			row.Add(Debogage.CreerCelluleXML(Theta_moy_statique_CH, 2)); // Theta_moy_statique_CH
			row.Add(Debogage.CreerCelluleXML(Theta_moy_statique_ECS, 2)); // Theta_moy_statique_ECS
			row.Add(Debogage.CreerCelluleXML(Theta_amb, -1)); // Theta_amb
			row.Add(Debogage.CreerCelluleXML(Theta_vc, -1)); // Theta_vc
			row.Add(Debogage.CreerCelluleXML(Theta_hvc, -1)); // Theta_hvc
			row.Add(Debogage.CreerCelluleXML(Theta_moy_statique, 2)); // Theta_moy_statique
			row.Add(Debogage.CreerCelluleXML(q_moyen, 2)); // q_moyen
			row.Add(Debogage.CreerCelluleXML(C_aux_gene, 2)); // C_aux_gene
			row.Add(Debogage.CreerCelluleXML(C_aux_gene_mod, 2)); // C_aux_gene_mod
			row.Add(Debogage.CreerCelluleXML(Phi_recup, 2)); // Phi_recup
			row.Add(Debogage.CreerCelluleXML(Phi_recup_mod, 2)); // Phi_recup_mod
			row.Add(Debogage.CreerCelluleXML(q_ds_nom_ch, 2)); // q_ds_nom_ch
			row.Add(Debogage.CreerCelluleXML(q_prim_chauffage, 2)); // q_prim_chauffage
			row.Add(Debogage.CreerCelluleXML(Temps_ECS_CH, 2)); // Temps_ECS_CH
			row.Add(Debogage.CreerCelluleXML(Temps_CH, 2)); // Temps_CH
			row.Add(Debogage.CreerCelluleXML(Temps_ECS_seule, 2)); // Temps_ECS_seule
			row.Add(Debogage.CreerCelluleXML(Temps_CH_seul, 2)); // Temps_CH_seul
			row.Add(Debogage.CreerCelluleXML((MonObjetParent as ModuleAppartementRT2012MixteMoteur).Theta_out_prim, 2)); // Theta_out_prim
			row.Add(Debogage.CreerCelluleXML((MonObjetParent as ModuleAppartementRT2012MixteMoteur).Q_sys, 2)); // Q_totale
			row.Add(Debogage.CreerCelluleXML((MonObjetParent as ModuleAppartementRT2012MixteMoteur).Mod_circ, -1)); // Mod_circ
			row.Add(Debogage.CreerCelluleXML(B2nd, -1)); // b_therm
			row.Add(Debogage.CreerCelluleXML(Ges_Reg_Primaire_Chaud.Mod_pertes, -1)); // Mod_pertes
			row.Add(Debogage.CreerCelluleXML(data_gen.Theta_In_Prim_Nom, -1)); // Theta_dep
			row.Add(Debogage.CreerCelluleXML((MonObjetParent as ModuleAppartementRT2012MixteMoteur).Theta_out_prim, 2)); // Theta_ret
			row.Add(Debogage.CreerCelluleXML(data_gen.L_Vc, -1)); // L_vc
			row.Add(Debogage.CreerCelluleXML(data_gen.L_H_Vc, -1)); // L_hvc
			row.Add(Debogage.CreerCelluleXML(data_gen.P_Aux, -1)); // P_Aux
			row.Add(Debogage.CreerCelluleXML(data_gen.P_Circ_Vc, -1)); // P_Circ_Vc
			row.Add(Debogage.CreerCelluleXML(data_gen.U_Moy_Vc, -1)); // U_Moy_Vc
			row.Add(Debogage.CreerCelluleXML(data_gen.U_Moy_H_Vc, -1)); // U_Moy_H_Vc
			row.Add(Debogage.CreerCelluleXML(Theta_moy, 2)); //Theta_moy
			row.Add(Debogage.CreerCelluleXML((MonObjetParent as ModuleAppartementRT2012MixteMoteur).Q_sys, 2)); //Q_sys
			row.Add(Debogage.CreerCelluleXML(Waux, -1)); //W_aux
			row.Add(Debogage.CreerCelluleXML((MonObjetParent as ModuleAppartementRT2012MixteMoteur).Phi_aux_vc, -1)); //Phi_aux_vc
			row.Add(Debogage.CreerCelluleXML(Phi_Pertes_Vc, 2)); //Phi_pertes_vc
			row.Add(Debogage.CreerCelluleXML(Theta_vc, -1)); //Theta_vc
			row.Add(Debogage.CreerCelluleXML(Theta_hvc, -1)); //Theta_hvc
			row.Add(Debogage.CreerCelluleXML((MonObjetParent as ModuleAppartementRT2012MixteMoteur).Phi_pertes_hvc, 2)); //Phi_pertes_hvc
			// Phi_Sys_Prim and the parent's Q_sys sit side by side. After a hand-over the first is
			// 0 while the second keeps the total.
			row.Add(Debogage.CreerCelluleXML(Phi_Sys_Prim, -1)); //Phi_Sys_Prim
			row.Add(Debogage.CreerCelluleXML((MonObjetParent as ModuleAppartementRT2012MixteMoteur).Q_sys, -1)); //Q_sys
			row.Add(Debogage.CreerCelluleXML(MonMoteurAssocieECS.Phi_Sys_Prim_Ecs, -1)); //Phi_Sys_Prim_Ecs
			row.Add(Debogage.CreerCelluleXML(MonMoteurAssocieECS.W_aux_e, -1)); //W_aux_e
			row.Add(Debogage.CreerCelluleXML(MonMoteurAssocieECS.phi_pertes_hvc_prim_e, -1)); //phi_pertes_hvc_prim_e
			row.Add(Debogage.CreerCelluleXML(MonMoteurAssocieECS.phi_pertes_vc_prim_e, -1)); //phi_pertes_vc_prim_e
			row.Add(Debogage.CreerCelluleXML(MonMoteurAssocieECS.theta_moy_prim_e, -1)); //theta_moy_prim_e

			// Appends the finished row to the Table of the shared mixed sheet.
			table.Add(row);
		}
		#endregion
	}
}
