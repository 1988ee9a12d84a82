/*
 * Simulates, hour by hour, a stratified buffer tank split into N_zone equal zones that carries
 * both hot-water and heating demand. A base generator, Generateur_Ballon[0], and an appoint
 * generator, Generateur_Ballon[1], charge the tank. Init_OnNewHour resets the accumulators and
 * copies the carried profile Tfin into the working profiles. Run_Ecs then computes standing losses
 * and draws the hot-water demand through an exchanger, and Run_Ch draws heating, runs base and
 * appoint and writes the new profile back into Tfin, so temperatures flow Tfin, Tfin_ecs, Tfin_ch,
 * Tfin_base, Tfin. Initialise must run before any hour, since it sizes the arrays and binds the
 * two delegates. Run_Ch throws unless Run_Ecs already computed losses in the same hour.
 */
using System;

namespace RE2020.Core;

/// <summary>
/// TITRE V OBDELIO - Pile à combustible
/// Assemblage ballon tampon (interne Obdelio ou séparé) incluant la gestion de la pile à combustible en appoint.
/// Les besoins relatifs au chauffage et ECS transitent par l'assemblage.
/// Calcul horaire.
/// </summary>
internal class T5_Obdelio_Ballon_Tampon : Moteur_Object_Base, IMoteur_Production_Stockage_Extension
{
    // -------------------------------------------------------------------------
    // Data
    // -------------------------------------------------------------------------
    public NORBEMEX_Data_Generateur Data { get; set; }

    /// <summary>
    /// Typed view of Data made with as, so it is null when Data holds another type; every method
    /// reading Data_Sto needs Data to be a T5_Obdelio_Ballon_Tampon_Data.
    /// </summary>
    private T5_Obdelio_Ballon_Tampon_Data Data_Sto => Data as T5_Obdelio_Ballon_Tampon_Data;

    // -------------------------------------------------------------------------
    // Boucle interne des générateurs autour du ballon (2 max)
    // -------------------------------------------------------------------------
    public System.Collections.Generic.List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> Generateur_Ballon { get; set; }

    // -------------------------------------------------------------------------
    // Entrées
    // -------------------------------------------------------------------------
    [RT_SortieCalendrier(RT_Types_SortiesCalendrier.T_Simul)]
    public ISortieMoteur<int> Tsimul { get; set; }

    [RT_SortieCalendrier(RT_Types_SortiesCalendrier.IMOIS)]
    public ISortieMoteur<RT_Mois> IMOIS { get; set; }

    /// <summary>
    /// Cold-water temperature; ECS zone energies and exchanger gains are measured from it, and it
    /// is reread at hour start and at every draw iteration.
    /// </summary>
    [RT_SortieClimat(RT_Types_SortiesClimat.Teau)]
    public ISortieMoteur<double> Tef { get; set; }

    /// <summary>
    /// Ambient temperature for Pertes_Thermiques; a zone colder than this gives a negative loss,
    /// that is a gain.
    /// </summary>
    public double Theta_amb { get; set; }

    /// <summary>
    /// Nonzero marks an ECS-only period: Run_Ecs then runs the generators itself through
    /// Traitement_Ecs_Seule, heating runs are skipped, and appoint zone demand is booked to ECS
    /// instead of heating.
    /// </summary>
    public int IdEcs_Seul { get; set; }

    public E_Id_En_Gen Id_En_Gen => E_Id_En_Gen.Gaz;

    public int IdGnr_ecs_saisonnier { get; set; }

    // -------------------------------------------------------------------------
    // Sorties
    // -------------------------------------------------------------------------
    public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

    public RT_Consommations_Energies Q_Cef_Ch { get; private set; }

    /// <summary>
    /// Demand returned to the caller as uncovered; it stays zero with integrated appoint and takes
    /// the tank shortfall with separate appoint.
    /// </summary>
    public double Qrest { get; private set; }

    /// <summary>
    /// Sum of the Pos_Sto-weighted tank losses and of the Phi_vc reported by each generator run;
    /// reset by Init_OnNewHour and by Init_Variables at each Run call.
    /// </summary>
    public double Phi_vc { get; private set; }

    public double Qprelec { get; private set; }

    public double Waux_Pro { get; private set; }

    public double Pmax { get; private set; }

    public double Q_cons { get; private set; }

    public double Taux_Charge { get; private set; }

    /// <summary>
    /// Energy reported as delivered: the Run request minus Qrest.
    /// </summary>
    public double Q_fou { get; set; }

    /// <summary>
    /// Counts consecutive Sous_Dimensionnement_Assemblage calls with an uncovered remainder; reset
    /// to zero on the first call where both remainders drop below 0.001.
    /// </summary>
    public double Nb_SD_assemblage { get; private set; }

    /// <summary>
    /// Counts draw iterations in Appli_Besoin_Ecs whose exchanger outlet stayed below the required
    /// temperature; any iteration that reaches it resets the count, and it carries across hours.
    /// </summary>
    public double Nb_SD_ballon { get; private set; }

    /// <summary>
    /// Used throughout as V × RoCe_w × ΔT to turn a zone volume and a temperature difference into
    /// energy, and inversely to turn energy into a temperature change.
    /// </summary>
    internal const double RoCe_w = 1.163888888888889;

    // -------------------------------------------------------------------------
    // Variables internes
    // -------------------------------------------------------------------------
    protected int N_zone;

    /// <summary>
    /// Per-zone volume and loss coefficient; Initialise gives every zone an equal share of V_tot
    /// and of m_UA_ballon.
    /// </summary>
    protected double[] V, UA;

    /// <summary>
    /// Whole-tank loss coefficient chosen in Initialise from the UA status.
    /// </summary>
    protected double m_UA_ballon;

    /// <summary>
    /// Per-zone exchanger factor; each zone gets the share of Data_Sto.NUT_ecs matching its volume
    /// share.
    /// </summary>
    protected double[] NUT_ecs;

    /// <summary>
    /// Largest ECS energy handled in one pass of the draw loop, so a large demand is spread over
    /// several passes with updated zone temperatures.
    /// </summary>
    protected double Q_iter_ecs;

    /// <summary>
    /// Tfin is the profile carried between hours; the three others hold the profile after the ECS
    /// draw, after the heating draw and after base charging.
    /// </summary>
    private double[] Tfin, Tfin_ecs, Tfin_ch, Tfin_base;

    /// <summary>
    /// Per-zone energies: delivered to ECS and heating, base demand and supply, appoint demand and
    /// supply, and standing losses.
    /// </summary>
    private double[] Qfou_ecs, Qfou_ch, Qreq_base, Qfou_base, Qreq_app, Qfou_app, Qpth;

    private double Qmax_ballon_ecs, Qmax_ballon_ch;

    /// <summary>
    /// Energy the tank delivered for ECS and heating, and the part of each request it could not
    /// meet; the remainders become the appoint demand.
    /// </summary>
    private double Qfou_ecs_ballon, Qfou_ch_ballon, Qrest_ecs_ballon, Qrest_ch_ballon;

    /// <summary>
    /// Remainders after appoint; with integrated appoint they are added to the next Run_Ecs or
    /// Run_Ch request.
    /// </summary>
    private double Qrest_ecs, Qrest_ch;

    private double Qreq_base_ecs, Qreq_base_ch, Qreq_base_total;

    private double Qreq_app_ecs, Qreq_app_ch, Qreq_app_total;

    private double Qfou_base_ecs, Qfou_base_ch, Qfou_base_total;

    private double Qfou_app_ecs, Qfou_app_ch, Qfou_app_total;

    /// <summary>
    /// The fp flags come from Calcul_fp; the ON flags keep their value between calls so
    /// ON_OFF_Generateur can apply hysteresis.
    /// </summary>
    private bool fp_base, fp_app, ON_base, ON_app;

    /// <summary>
    /// Running exchanger outlet temperature, starting at Tef and raised zone by zone during a draw
    /// pass.
    /// </summary>
    private double T_ec_i;

    /// <summary>
    /// Bound in Initialise to Appoint_Integre or Appoint_Separe according to id_type.
    /// </summary>
    protected T5_Obdelio_Ballon_Tampon.D_Traitement_Appoint Traitement_Appoint;

    /// <summary>
    /// Bound in Initialise to Base_Hiver_Seulement or Base_Toute_Annee; only called when IdEcs_Seul
    /// is nonzero.
    /// </summary>
    protected T5_Obdelio_Ballon_Tampon.D_Ecs_Seule Traitement_Ecs_Seule;

    /// <summary>
    /// Set by Pertes_Thermiques and cleared at each new hour; Run_Ch checks it to require that
    /// Run_Ecs ran first.
    /// </summary>
    private bool m_Is_Pertes_Calculees;

    public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

    // -------------------------------------------------------------------------
    // Constructeurs
    // -------------------------------------------------------------------------
    public T5_Obdelio_Ballon_Tampon()
    {
    }

    ~T5_Obdelio_Ballon_Tampon()
    {
    }

    // -------------------------------------------------------------------------
    // Gestion des ids de la boucle ECS saisonnière (génération)
    // -------------------------------------------------------------------------
    public int Id_Parent_Production_Stockage { get; set; }

    /// <summary>
    /// Service of the assembly as given by its data; Communiquer_Id_Ecs_Seule compares it with
    /// Chauffage_et_ECS.
    /// </summary>
    public RT_Types_Fonctionnements_Generateur Id_Fou_Gen => this.Data_Sto.Id_Fou_Gen;

    // -------------------------------------------------------------------------
    // Accesseurs sur les ids des générateurs
    // -------------------------------------------------------------------------
    public E_Id_En_Gen Id_En_Gen_Base => Generateur_Ballon[0].Generateur_Pour_Stockage.Id_En_Gen;

    /// <summary>
    /// Index 1 is read as the appoint generator, so the list needs at least two entries whenever
    /// the appoint path runs.
    /// </summary>
    public E_Id_En_Gen Id_En_Gen_App => Generateur_Ballon[1].Generateur_Pour_Stockage.Id_En_Gen;

    public double Pn_Gen_Ch => 0;
    public double Pn_Gen_Ecs => 0;
    public double R_fonctecs => 0;

    // -------------------------------------------------------------------------
    // Initialisation
    // -------------------------------------------------------------------------
    public void Initialise()
    {
        // Fresh consumption containers; the Run methods clear them and the generator steps add to
        // them per energy.
        this.Q_Cef_Ecs = new RT_Consommations_Energies();
        this.Q_Cef_Ch = new RT_Consommations_Energies();
        Nb_SD_assemblage = 0;
        Nb_SD_ballon = 0;

        // Single-entry delegates for the Ecs-only mode dispatch
        if (this.Data_Sto.is_base_hiver_seul == T5_Obdelio_Ballon_Tampon_Data.E_Periode_Base.Saison_Chauffage_Seulement)
        {
            // The winter-only variant never runs the base generator during ECS-only hours.
            this.Traitement_Ecs_Seule = this.Base_Hiver_Seulement;
        }
        else
        {
            this.Traitement_Ecs_Seule = this.Base_Toute_Annee;
        }

        // Single-entry delegates for the appoint mode dispatch
        if (this.Data_Sto.id_type == T5_Obdelio_Ballon_Tampon_Data.E_Type_Assemblage.Appoint_Integre)
        {
            this.Traitement_Appoint = this.Appoint_Integre;
        }
        else
        {
            this.Traitement_Appoint = this.Appoint_Separe;
        }

        // Calcul des dimensions des zones
        this.N_zone = this.Data_Sto.N_zone;
        this.V = new double[this.N_zone];
        this.UA = new double[this.N_zone];
        this.NUT_ecs = new double[this.N_zone];
        // Per-pass cap equal to the energy of the whole tank over a 2-degree change; for V_tot 300
        // it is 300 × 1.16389 × 2 ≈ 698.3.
        this.Q_iter_ecs = this.Data_Sto.V_tot * T5_Obdelio_Ballon_Tampon.RoCe_w * 2;

        this.Tfin = new double[this.N_zone];
        this.Tfin_ecs = new double[this.N_zone];
        this.Tfin_ch = new double[this.N_zone];
        this.Tfin_base = new double[this.N_zone];
        this.Qfou_ecs = new double[this.N_zone];
        this.Qfou_ch = new double[this.N_zone];
        this.Qreq_base = new double[this.N_zone];
        this.Qfou_base = new double[this.N_zone];
        this.Qreq_app = new double[this.N_zone];
        this.Qfou_app = new double[this.N_zone];
        this.Qpth = new double[this.N_zone];

        // A certified UA is used as given, a justified UA is raised by 10 %, and any other status
        // uses a value derived from the tank volume alone.
        if (this.Data_Sto.Statut_UA == RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_Certifiee_Ballon)
        {
            this.m_UA_ballon = this.Data_Sto.UA;
        }
        else
        {
            if (this.Data_Sto.Statut_UA == RT_Valeur_Certifiee_Justifiee_Defaut_Ballon.Valeur_Justifiee_Ballon)
            {
                this.m_UA_ballon = 1.1 * this.Data_Sto.UA;
            }
            else
            {
                // Default loss coefficient from volume only; for V_tot 100, 100^0.55 ≈ 12.59,
                // times 0.189 ≈ 2.38, times 0.5/0.54 ≈ 2.20.
                this.m_UA_ballon = 0.5 / 0.54 * (0.189 * Math.Pow(this.Data_Sto.V_tot, 0.55));
            }
        }

        // Equal split: for V_tot 300 and three zones each V is 100 with a third of m_UA_ballon,
        // and a total NUT_ecs of 6 gives 2 per zone; every zone starts at T_init.
        for (int k = 0; k <= this.N_zone - 1; k++)
        {
            this.V[k] = this.Data_Sto.V_tot / this.N_zone;
            this.UA[k] = this.V[k] / this.Data_Sto.V_tot * this.m_UA_ballon;
            this.NUT_ecs[k] = this.V[k] / this.Data_Sto.V_tot * this.Data_Sto.NUT_ecs;
            this.Tfin[k] = this.Data_Sto.T_init;
        }
    }

    public void Termine(object sender, EventArgs e)
    {
    }

    public void Init_OnNewHour(object sender, EventArgs e)
    {
        // Passes the ECS-only mode to the base generator before any of its runs this hour.
        this.Communiquer_Id_Ecs_Seule();

        this.Qrest = 0;
        this.Q_fou = 0;
        this.Q_cons = 0;
        this.Qprelec = 0;
        this.Waux_Pro = 0;
        this.Phi_vc = 0;

        // Per-zone supplies and losses are zeroed each hour because the steps below add to them
        // with +=.
        Array.Clear(this.Qfou_ch, 0, this.N_zone);
        Array.Clear(this.Qfou_ecs, 0, this.N_zone);
        Array.Clear(this.Qpth, 0, this.N_zone);
        Array.Clear(this.Qfou_base, 0, this.N_zone);
        Array.Clear(this.Qfou_app, 0, this.N_zone);

        this.Qmax_ballon_ecs = 0;
        this.Qmax_ballon_ch = 0;
        this.Qfou_ecs_ballon = 0;
        this.Qfou_ch_ballon = 0;
        this.Qrest_ch_ballon = 0;
        this.Qrest_ecs_ballon = 0;

        this.Qreq_base_ecs = 0;
        this.Qreq_base_ch = 0;
        this.Qreq_base_total = 0;
        this.Qfou_base_ecs = 0;
        this.Qfou_base_ch = 0;
        this.Qfou_base_total = 0;

        this.Qreq_app_ecs = 0;
        this.Qreq_app_ch = 0;
        this.Qreq_app_total = 0;
        this.Qfou_app_ecs = 0;
        this.Qfou_app_ch = 0;
        this.Qfou_app_total = 0;

        // Every working profile starts the hour from the carried profile Tfin.
        this.Tfin.CopyTo(this.Tfin_ecs, 0);
        this.Tfin.CopyTo(this.Tfin_ch, 0);
        this.Tfin.CopyTo(this.Tfin_base, 0);
        this.T_ec_i = this.Tef.Valeur;
        // Clearing this makes each new hour require a fresh Run_Ecs before Run_Ch.
        this.m_Is_Pertes_Calculees = false;
    }

    /// <summary>
    /// Called at the start of each Run so Q_cons and Phi_vc describe only that call.
    /// </summary>
    public virtual void Init_Variables()
    {
        this.Q_cons = 0;
        this.Phi_vc = 0;
    }

    // -------------------------------------------------------------------------
    // Communication du mode ECS saisonnière vers les générateurs
    // -------------------------------------------------------------------------
    public void Communiquer_Id_Ecs_Seule()
    {
        // An ECS-only base generator is always told IdEcs_Seul = 1; for a heating-and-ECS assembly
        // the base generator gets the assembly's own flag, and otherwise nothing is changed.
        if (Generateur_Ballon[0].Generateur_Pour_Stockage.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
        {
            ((IMoteur_Service_ECS)Generateur_Ballon[0].Generateur_Pour_Stockage).IdEcs_Seul = 1;
        }
        else if (Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
        {
            ((IMoteur_Service_ECS)Generateur_Ballon[0].Generateur_Pour_Stockage).IdEcs_Seul = IdEcs_Seul;
        }
    }

    // -------------------------------------------------------------------------
    // Pertes thermiques du ballon
    // -------------------------------------------------------------------------
    public void Pertes_Thermiques()
    {
        // Losses use the start-of-hour profile Tfin; for UA 0.5, Tfin 60 and Theta_amb 20 a zone
        // loses 0.5 × 40 = 20.
        for (int z = 0; z <= this.N_zone - 1; z++)
        {
            this.Qpth[z] = this.UA[z] * (this.Tfin[z] - this.Theta_amb);
            // The integer value of Pos_Sto weights each loss before it is added to Phi_vc.
            this.Phi_vc += (int)this.Data_Sto.Pos_Sto * this.Qpth[z];
        }

        this.m_Is_Pertes_Calculees = true;
    }

    // -------------------------------------------------------------------------
    // Application du besoin d'eau chaude sanitaire sur le ballon
    // Puis application du besoin de chauffage
    // -------------------------------------------------------------------------
    public void Appli_Besoin_Ecs(double aQreq_ecs, double aT_aval_ecs)
    {
        // Draws the ECS demand in passes of at most Q_iter_ecs; each pass finds how far the
        // exchanger heats cold water through the zones, shares the pass among them, and cools
        // Tfin_ecs.
        double Qfou_ecs_iter = aQreq_ecs;
        double Qreq_ecs = aQreq_ecs;
        double[] Qfou_ecs_zone = new double[this.N_zone];
        double[] Q_max_ecs = new double[this.N_zone];
        double[] Q_max_ecs_a_T_utile = new double[this.N_zone];

        // Starts as the full request; what the zones delivered is subtracted after the loop.
        this.Qrest_ecs_ballon = aQreq_ecs;
        // Remaining demand at or below 0.001 ends the draw.
        while (Qreq_ecs > 0.001)
        {
            Qfou_ecs_iter = Math.Min(Qreq_ecs, this.Q_iter_ecs);
            this.T_ec_i = this.Tef.Valeur;
            // Cold water enters at zone 0 and gains heat zone by zone; Q_max_ecs is the energy a
            // zone holds above Tef.
            for (int z = 0; z <= this.N_zone - 1; z++)
            {
                Q_max_ecs[z] = this.V[z] * T5_Obdelio_Ballon_Tampon.RoCe_w * Math.Max(0, this.Tfin_ecs[z] - this.Tef.Valeur);
                this.Qmax_ballon_ecs += Q_max_ecs[z];
                // Gain across one zone; with NUT 2 the divisor is 1/2 + 0.5 = 1, so water at 10
                // passing a 60 zone leaves at 60, and a zone no warmer than the water adds
                // nothing.
                Q_max_ecs_a_T_utile[z] = Math.Max(0, (this.Tfin_ecs[z] - this.T_ec_i) / (1 / this.NUT_ecs[z] + 0.5));
                this.T_ec_i += Q_max_ecs_a_T_utile[z];
            }

            // The gains sum to T_ec_i − Tef, so each zone's share below is its gain over the total
            // outlet rise.
            if (this.T_ec_i >= aT_aval_ecs)
            {
                this.Nb_SD_ballon = 0;
                for (int z = 0; z <= this.N_zone - 1; z++)
                {
                    // With Tef 10 and gains of 20 and 15 the outlet is 45; for a required 40 the
                    // zones give 20/35 and 15/35 of the pass, each capped by its stored energy,
                    // and only what is actually given reduces the demand.
                    Qfou_ecs_zone[z] = Math.Min(Q_max_ecs[z], Q_max_ecs_a_T_utile[z] / (this.T_ec_i - this.Tef.Valeur) * Qfou_ecs_iter);
                    this.Tfin_ecs[z] = this.Tfin_ecs[z] - Qfou_ecs_zone[z] / (this.V[z] * T5_Obdelio_Ballon_Tampon.RoCe_w);
                    this.Qfou_ecs[z] += Qfou_ecs_zone[z];
                    this.Qfou_ecs_ballon += Qfou_ecs_zone[z];
                    Qreq_ecs = Qreq_ecs - Qfou_ecs_zone[z];
                }
            }
            else
            {
                // The outlet cannot reach the required temperature, counted once per such pass.
                this.Nb_SD_ballon = this.Nb_SD_ballon + 1;
                for (int z = 0; z <= this.N_zone - 1; z++)
                {
                    // Shares are taken over the required rise instead: with gains 20 and 15 and a
                    // required 55 the zones give 20/45 and 15/45, so only 35/45 of the pass is
                    // delivered.
                    Qfou_ecs_zone[z] = Math.Min(Q_max_ecs[z], Q_max_ecs_a_T_utile[z] / (aT_aval_ecs - this.Tef.Valeur) * Qfou_ecs_iter);
                    this.Tfin_ecs[z] = this.Tfin_ecs[z] - Qfou_ecs_zone[z] / (this.V[z] * T5_Obdelio_Ballon_Tampon.RoCe_w);
                    this.Qfou_ecs[z] += Qfou_ecs_zone[z];
                    this.Qfou_ecs_ballon += Qfou_ecs_zone[z];
                }

                // The whole pass is removed from the demand even though part was not delivered, so
                // the loop still ends; the undelivered part shows up in Qrest_ecs_ballon.
                Qreq_ecs -= Qfou_ecs_iter;
            }
        }

        // Leaves the uncovered part of the ECS request, which feeds the appoint demand.
        this.Qrest_ecs_ballon -= this.Qfou_ecs_ballon;
    }

    public void Appli_Besoin_Ch(double aQreq_ch, double aT_aval_ch)
    {
        // Draws heating from the top zone downwards within the first Zch zones, then mixes any
        // temperature inversion.
        int z = this.N_zone - 1;
        double[] Q_max_ch = new double[this.N_zone];

        // Heating acts on the profile the ECS draw left.
        this.Tfin_ecs.CopyTo(this.Tfin_ch, 0);

        this.Qrest_ch_ballon = aQreq_ch;

        for (; z >= 0; z--)
        {
            // Only zones inside the heating range and hotter than the required flow temperature
            // can give heat.
            if (z <= this.Data_Sto.Zch - 1 && this.Tfin_ecs[z] > aT_aval_ch)
            {
                Q_max_ch[z] = this.V[z] * T5_Obdelio_Ballon_Tampon.RoCe_w * Math.Max(0, this.Tfin_ecs[z] - aT_aval_ch);
                this.Qmax_ballon_ch += Q_max_ch[z];
                this.Qfou_ch[z] = Math.Min(Q_max_ch[z], this.Qrest_ch_ballon);
                this.Qrest_ch_ballon -= this.Qfou_ch[z];
                // The zone cools in proportion to the share taken: at 60 with a required 40, Q_max
                // 100 and 25 taken, it ends at 40 + 0.75 × 20 = 55.
                this.Tfin_ch[z] = aT_aval_ch + (1 - this.Qfou_ch[z] / Q_max_ch[z]) * (this.Tfin_ecs[z] - aT_aval_ch);
            }

            // Zones skipped by the test still add their Qfou_ch, which Init_OnNewHour cleared.
            this.Qfou_ch_ballon += this.Qfou_ch[z];
        }

        int n = 0;
        double sommeTfinCh = 0;
        // If a zone is warmer than the next higher one, zones z to Zch − 1 are mixed to their
        // mean; with Zch 3 and temperatures 50, 45, 48, zone 0 triggers and all three become
        // 47.67.
        for (z = this.Data_Sto.Zch - 2; z >= 0; z--)
        {
            sommeTfinCh = 0;
            if (this.Tfin_ch[z] > this.Tfin_ch[z + 1])
            {
                n = this.Data_Sto.Zch - 1;
                for (; n >= z; n--)
                {
                    sommeTfinCh += this.Tfin_ch[n];
                }

                n = this.Data_Sto.Zch - 1;
                for (; n >= z; n--)
                {
                    this.Tfin_ch[n] = sommeTfinCh / (this.Data_Sto.Zch - z);
                }
            }
        }
    }

    // -------------------------------------------------------------------------
    // Mode de fonctionnement du générateur (true = besoin de fonctionner, false = arrêt)
    // Base : Tc et dT base ; Appoint : Tc et dT appoint
    // -------------------------------------------------------------------------
    public bool Calcul_fp(int Base_Ou_Appoint)
    {
        // Returns true for either argument, so the fp flags never stop a generator on their own.
        return true;
    }

    public bool ON_OFF_Generateur(double Treg, double Tfin, double Tc, double dT, bool ON)
    {
        // Since & binds tighter than |, this is Treg < Tc − dT, or Treg and Tfin both below Tc
        // while already ON; with Tc 60 and dT 5, Treg 54 starts the generator, and Treg 57 with
        // Tfin 58 only keeps it running.
        if (Treg < (Tc - dT)
            | (Treg < Tc & Tfin < Tc) & ON)
        {
            return true;
        }

        return false;
    }

    // -------------------------------------------------------------------------
    // Production de la base, répartie entre ECS et chauffage au prorata des
    // quantités fournies par le ballon. En ECS seul : pas de Ch à produire.
    // -------------------------------------------------------------------------
    public void Traitement_Base()
    {
        // Computes the base demand, runs the base generator for ECS and then for heating with the
        // load share left, adds its consumption and outputs, and applies the supplied energy to
        // the tank.
        double taux_charge;
        int z;
        if (this.fp_base && this.ON_base)
        {
            for (z = this.Data_Sto.Zreg_base - 1; z <= this.N_zone - 1; z++)
            {
                // Zones from the base regulation zone upwards need the energy to reach Tc_base
                // from the post-heating profile plus their losses.
                this.Qreq_base[z] = this.V[z] * T5_Obdelio_Ballon_Tampon.RoCe_w * (this.Data_Sto.Tc_base - this.Tfin_ch[z]) + this.Qpth[z];
                this.Qreq_base_total += this.Qreq_base[z];
            }

            // The base demand is split in proportion to what the tank gave: ECS 30 and heating 10
            // with a demand of 80 give 60 to ECS and 20 to heating; when nothing was drawn, all
            // goes to ECS.
            if (this.Qfou_ecs_ballon + this.Qfou_ch_ballon > 0)
            {
                this.Qreq_base_ecs = this.Qfou_ecs_ballon / (this.Qfou_ecs_ballon + this.Qfou_ch_ballon) * this.Qreq_base_total;
            }
            else
            {
                this.Qreq_base_ecs = this.Qreq_base_total;
            }

            this.Qreq_base_ch = this.Qreq_base_total - this.Qreq_base_ecs;
        }

        // Flow temperature for the generator: the mean of Tc_base and the average of the
        // start-of-hour and post-heating temperatures in zone Zbase; with 60, 50 and 44 it is 0.5
        // × (60 + 47) = 53.5.
        double Theta_aval_base = 0.5 * (this.Data_Sto.Tc_base + (this.Tfin[this.Data_Sto.Zbase - 1] + this.Tfin_ch[this.Data_Sto.Zbase - 1]) / 2);
        this.Qfou_base_ecs = ((IMoteur_Service_ECS)this.Generateur_Ballon[0].Generateur_Pour_Stockage)
            .Run_Ecs(this.Qreq_base_ecs, Theta_aval_base, 1);
        // The load ratio used by the ECS run decides the share still available for heating, 1 −
        // taux_charge.
        taux_charge = this.Generateur_Ballon[0].Generateur_Pour_Stockage.Taux_Charge;
        this.Q_Cef_Ecs[this.Id_En_Gen_Base] += ((IMoteur_Service_ECS)this.Generateur_Ballon[0].Generateur_Pour_Stockage).Q_Cef_Ecs[this.Id_En_Gen_Base];
        // Electricity is added separately only for a non-electric generator, so electric
        // consumption is not counted twice.
        if (this.Id_En_Gen_Base != E_Id_En_Gen.Electricite)
        {
            this.Q_Cef_Ecs[E_Id_En_Gen.Electricite] += ((IMoteur_Service_ECS)this.Generateur_Ballon[0].Generateur_Pour_Stockage).Q_Cef_Ecs[E_Id_En_Gen.Electricite];
        }

        double taux_charge_chauff = 1 - taux_charge;
        // Heating runs only outside ECS-only hours and only if the ECS run left capacity.
        if (this.IdEcs_Seul == 0 && taux_charge_chauff > 0)
        {
            this.Qfou_base_ch = ((IMoteur_Service_Chauffage)this.Generateur_Ballon[0].Generateur_Pour_Stockage)
                .Run_Ch(this.Qreq_base_ch, Theta_aval_base, taux_charge_chauff);
            this.Q_Cef_Ch[this.Id_En_Gen_Base] += ((IMoteur_Service_Chauffage)this.Generateur_Ballon[0].Generateur_Pour_Stockage).Q_Cef_Ch[this.Id_En_Gen_Base];
            if (this.Id_En_Gen_Base != E_Id_En_Gen.Electricite)
            {
                this.Q_Cef_Ch[E_Id_En_Gen.Electricite] += ((IMoteur_Service_Chauffage)this.Generateur_Ballon[0].Generateur_Pour_Stockage).Q_Cef_Ch[E_Id_En_Gen.Electricite];
            }
        }

        this.Q_cons += this.Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons;
        this.Qprelec += this.Generateur_Ballon[0].Generateur_Pour_Stockage.Qprelec;
        this.Phi_vc += this.Generateur_Ballon[0].Generateur_Pour_Stockage.Phi_vc;
        this.Waux_Pro += this.Generateur_Ballon[0].Generateur_Pour_Stockage.Waux_Pro;

        this.Qfou_base_total = this.Qfou_base_ecs + this.Qfou_base_ch;
        // The tank is updated with what the generator actually supplied, not with the demand.
        this.Appli_Pertes_Et_Base();
    }

    // -------------------------------------------------------------------------
    // Application des pertes thermiques et la production base sur le ballon (ballon avec Pile à Combustible (PàC), chauffage PàC en appoint)
    // -------------------------------------------------------------------------
    public void Appli_Pertes_Et_Base()
    {
        // Applies losses, then charges the tank with Qfou_base_total from the top zone downwards
        // by whole zones and then a partial zone, producing Tfin_base and Qfou_base.
        int z = this.N_zone - 1;
        int z_debut_base = this.N_zone - 1;
        double[] Tfin_interm = new double[this.N_zone];
        double Qrest_base = this.Qfou_base_total;
        double Taux_ZonebaseEnPartie = 0;

        for (; z >= 0; z--)
        {
            // Losses become a temperature drop: a loss of 116.39 in a zone of 100 lowers it by 1.
            Tfin_interm[z] = this.Tfin_ch[z] - this.Qpth[z] / (this.V[z] * T5_Obdelio_Ballon_Tampon.RoCe_w);
        }

        if (Tfin_interm[0] < this.Data_Sto.Tc_base)
        {
            // Turns the base energy into the volume it could raise from the zone-0 temperature to
            // Tc_base: 116.39 / (1.16389 × 10) = 10; if zone 0 is already at or above Tc_base the
            // volume stays 0.
            Taux_ZonebaseEnPartie = Qrest_base / (T5_Obdelio_Ballon_Tampon.RoCe_w * (this.Data_Sto.Tc_base - Tfin_interm[0]));
        }

        // While that volume covers a whole zone, the current top zone is set to Tc_base and each
        // lower zone takes the temperature of the zone above it, with the energy booked per zone.
        while (Taux_ZonebaseEnPartie >= this.V[z_debut_base])
        {
            this.Tfin_base[z_debut_base] = this.Data_Sto.Tc_base;
            this.Qfou_base[z_debut_base] += this.V[z_debut_base] * T5_Obdelio_Ballon_Tampon.RoCe_w * (this.Data_Sto.Tc_base - Tfin_interm[z_debut_base]);
            Qrest_base -= this.V[z_debut_base] * T5_Obdelio_Ballon_Tampon.RoCe_w * (this.Data_Sto.Tc_base - Tfin_interm[z_debut_base]);

            z = z_debut_base - 1;
            for (; z >= 0; z--)
            {
                this.Tfin_base[z] = Tfin_interm[z + 1];
                this.Qfou_base[z] += this.V[z] * T5_Obdelio_Ballon_Tampon.RoCe_w * (this.Tfin_base[z] - Tfin_interm[z]);
                Qrest_base -= this.V[z] * T5_Obdelio_Ballon_Tampon.RoCe_w * (this.Tfin_base[z] - Tfin_interm[z]);
            }

            // If zone 0 is still below Tc_base, the remaining energy is converted again and
            // charging moves one zone down; otherwise the whole tank is at Tc_base and the loop
            // stops.
            if (this.Tfin_base[0] < this.Data_Sto.Tc_base)
            {
                Taux_ZonebaseEnPartie = Qrest_base / (T5_Obdelio_Ballon_Tampon.RoCe_w * (this.Data_Sto.Tc_base - this.Tfin_base[0]));
                z_debut_base -= 1;
            }
            else
            {
                Taux_ZonebaseEnPartie = 0;
                z_debut_base -= 1;
                break;
            }

            // The next pass starts from the shifted profile.
            this.Tfin_base.CopyTo(Tfin_interm, 0);
        }

        z = z_debut_base;

        if (z >= 0)
        {
            // Partial step: the top uncharged zone gets the smaller of its remaining base demand
            // and the volume times RoCe_w times its gap to Tc_base; with volume 10, zone 100 at
            // 55, demand 40, it gets 40 and rises by about 0.34.
            double Qfou = Math.Min(this.Qreq_base[z] - this.Qfou_base[z], Taux_ZonebaseEnPartie * T5_Obdelio_Ballon_Tampon.RoCe_w * (this.Data_Sto.Tc_base - Tfin_interm[z]));
            this.Tfin_base[z] = Tfin_interm[z] + Qfou / (this.V[z] * T5_Obdelio_Ballon_Tampon.RoCe_w);
            this.Qfou_base[z] += Qfou;
            z--;
            while (z >= 0)
            {
                // Each lower zone gains as if that volume from the next higher zone replaced part
                // of it, again capped by its remaining demand.
                Qfou = Math.Min(this.Qreq_base[z] - this.Qfou_base[z], Taux_ZonebaseEnPartie * T5_Obdelio_Ballon_Tampon.RoCe_w * (Tfin_interm[z + 1] - Tfin_interm[z]));
                this.Tfin_base[z] = Tfin_interm[z] + Qfou / (this.V[z] * T5_Obdelio_Ballon_Tampon.RoCe_w);
                this.Qfou_base[z] += Qfou;
                z--;
            }
        }
    }

    // -------------------------------------------------------------------------
    // Production appoint (intégré ou séparé)
    // -------------------------------------------------------------------------
    public void Appoint_Integre()
    {
        // Integrated appoint: covers what the tank could not deliver plus the charge of the
        // appoint zones to Tc_ap, runs the appoint generator, then either heats the appoint zones
        // with any surplus or records the uncovered remainders.
        double taux_charge;
        int z;
        double Theta_uti_max = 0;
        double V_uti_max = 0;
        int compteur_uti_max = 0;

        if (this.fp_app && this.ON_app)
        {
            // The appoint first owes the ECS and heating the tank could not supply this hour.
            this.Qreq_app_ecs = this.Qrest_ecs_ballon;
            this.Qreq_app_ch = this.Qrest_ch_ballon;

            for (z = this.Data_Sto.Zreg_ap - 1; z <= this.N_zone - 1; z++)
            {
                // Zones from the appoint regulation zone upwards that are below Tc_ap add their
                // shortfall, booked to ECS in ECS-only hours and to heating otherwise.
                this.Qreq_app[z] = this.V[z] * T5_Obdelio_Ballon_Tampon.RoCe_w * Math.Max(0, this.Data_Sto.Tc_ap - this.Tfin_base[z]);
                if (this.IdEcs_Seul > 0)
                {
                    this.Qreq_app_ecs += this.Qreq_app[z];
                }
                else
                {
                    this.Qreq_app_ch += this.Qreq_app[z];
                }
            }
        }

        // Flow temperature built like the base one, from Tc_ap and the start-of-hour and post-base
        // temperatures in zone Zap.
        double Theta_aval_app = 0.5 * (this.Data_Sto.Tc_ap + (this.Tfin[this.Data_Sto.Zap - 1] + this.Tfin_base[this.Data_Sto.Zap - 1]) / 2);
        this.Qfou_app_ecs = ((IMoteur_Service_ECS)this.Generateur_Ballon[1].Generateur_Pour_Stockage)
            .Run_Ecs(this.Qreq_app_ecs, Theta_aval_app, 1);
        taux_charge = this.Generateur_Ballon[1].Generateur_Pour_Stockage.Taux_Charge;
        this.Q_Cef_Ecs[this.Id_En_Gen_App] += ((IMoteur_Service_ECS)this.Generateur_Ballon[1].Generateur_Pour_Stockage).Q_Cef_Ecs[this.Id_En_Gen_App];
        if (this.Id_En_Gen_App != E_Id_En_Gen.Electricite)
        {
            this.Q_Cef_Ecs[E_Id_En_Gen.Electricite] += ((IMoteur_Service_ECS)this.Generateur_Ballon[1].Generateur_Pour_Stockage).Q_Cef_Ecs[E_Id_En_Gen.Electricite];
        }

        // In ECS-only hours the appoint generator is not run for heating.
        if (this.IdEcs_Seul == 0)
        {
            this.Qfou_app_ch = ((IMoteur_Service_Chauffage)this.Generateur_Ballon[1].Generateur_Pour_Stockage)
                .Run_Ch(this.Qreq_app_ch, Theta_aval_app, 1 - taux_charge);
            this.Q_Cef_Ch[this.Id_En_Gen_App] += ((IMoteur_Service_Chauffage)this.Generateur_Ballon[1].Generateur_Pour_Stockage).Q_Cef_Ch[this.Id_En_Gen_App];
            if (this.Id_En_Gen_App != E_Id_En_Gen.Electricite)
            {
                this.Q_Cef_Ch[E_Id_En_Gen.Electricite] += ((IMoteur_Service_Chauffage)this.Generateur_Ballon[1].Generateur_Pour_Stockage).Q_Cef_Ch[E_Id_En_Gen.Electricite];
            }
        }

        this.Q_cons += this.Generateur_Ballon[1].Generateur_Pour_Stockage.Q_cons;
        this.Qprelec += this.Generateur_Ballon[1].Generateur_Pour_Stockage.Qprelec;
        this.Phi_vc += this.Generateur_Ballon[1].Generateur_Pour_Stockage.Phi_vc;
        this.Waux_Pro += this.Generateur_Ballon[1].Generateur_Pour_Stockage.Waux_Pro;

        this.Qfou_app_total = this.Qfou_app_ecs + this.Qfou_app_ch;

        // Reste de la production d'appoint après couverture des besoins non fournis par le ballon
        double Qrest_app = this.Qfou_app_total - this.Qrest_ecs_ballon - this.Qrest_ch_ballon;

        // The post-base profile becomes the carried profile before any appoint heating is added.
        this.Tfin_base.CopyTo(this.Tfin, 0);

        // Calcul de la température finale au-dessus de la zone de régulation d'appoint
        int n = 0;
        double moyTempUti = 0;
        double somvolUti = 0;
        // Si Qrest_app>0, chauffage et calcul de la température finale dans la zone d'appoint
        // Sinon, calcul des restes ECS et chauffage non couverts
        if (Qrest_app > 0)
        {
            // Surplus heats the appoint zones still below Tc_ap to one common temperature: two
            // zones of 100 at 50 and a surplus of 116.39 reach 50 + 116.39 / (200 × 1.16389) =
            // 50.5.
            z = this.N_zone - 1;
            for (; z >= this.Data_Sto.Zreg_ap - 1; z--)
            {
                if (this.Tfin_base[z] < this.Data_Sto.Tc_ap)
                {
                    moyTempUti += this.Tfin_base[z];
                    somvolUti += this.V[z];
                    n += 1;
                }
            }

            moyTempUti = moyTempUti / n;
            if (somvolUti > 0)
            {
                moyTempUti = moyTempUti + Qrest_app / (somvolUti * T5_Obdelio_Ballon_Tampon.RoCe_w);
            }

            z = this.N_zone - 1;
            for (; z >= 0; z--)
            {
                if (z >= this.Data_Sto.Zreg_ap - 1 && this.Tfin_base[z] < this.Data_Sto.Tc_ap)
                {
                    this.Tfin[z] = moyTempUti;
                    // Each heated zone's appoint supply is its volume times RoCe_w times its rise.
                    this.Qfou_app[z] = this.V[z] *  T5_Obdelio_Ballon_Tampon.RoCe_w * (this.Tfin[z] - this.Tfin_base[z]);
                }
            }

            // A surplus means everything the tank missed was covered, so nothing carries into the
            // next request.
            this.Qrest_ch = 0;
            this.Qrest_ecs = 0;
        }
        else
        {
            // Appoint output covers ECS first: with ECS missing 30, heating 50 and output 40, ECS
            // carries 0 and heating carries 50 − 10 = 40.
            this.Qrest_ch = Math.Max(0, this.Qrest_ch_ballon - Math.Max(0, this.Qfou_app_total - this.Qrest_ecs_ballon));
            this.Qrest_ecs = Math.Max(0, this.Qrest_ecs_ballon - this.Qfou_app_total);
        }

        // The undersizing check runs only on this integrated path.
        this.Sous_Dimensionnement_Assemblage();
        // With integrated appoint the caller is told everything was delivered; shortfalls travel
        // through Qrest_ecs and Qrest_ch instead.
        this.Qrest = 0;
    }

    /// <summary>
    /// Separate appoint: no generator runs here; the tank profile advances with the base result and
    /// the tank shortfalls are returned to the caller through Qrest.
    /// </summary>
    public void Appoint_Separe()
    {
        this.Tfin_base.CopyTo(this.Tfin, 0);
        this.Qrest_ch = this.Qrest_ch_ballon;
        this.Qrest_ecs = this.Qrest_ecs_ballon;
    }

    // -------------------------------------------------------------------------
    // Sous-dimensionnement si conditions inatteignables sur 24h
    // -------------------------------------------------------------------------
    private void Sous_Dimensionnement_Assemblage()
    {
        // Any remainder of at least 0.001 extends the run of undersized calls; a call with none
        // resets it.
        if (this.Qrest_ch >= 0.001 || this.Qrest_ecs >= 0.001)
        {
            this.Nb_SD_assemblage += 1;
        }
        else
        {
            this.Nb_SD_assemblage = 0;
        }

        // More than 24 consecutive undersized calls stops the simulation with an
        // ArgumentException.
        if (this.Nb_SD_assemblage > 24)
        {
            string message = "TITRE V OBDELIO Pile à combustible : \n" +
                " les besoins conventionnels en chauffage et ECS au niveau de la génération ne peuvent pas être assurés par les générateurs définis \n" +
                "(nombre d'heures à puissance fournie insuffisante supérieur à 24h). Vérifiez la saisie des paramètres relatifs au ballon de stockage tampon et aux puissances/rendements des générateurs.";
            throw new ArgumentException(message);
        }

        // More than 24 draw passes in a row with a too-low exchanger outlet also stops the
        // simulation.
        if (this.Nb_SD_ballon > 24)
        {
            string message = "TITRE V OBDELIO Pile à combustible : \n" +
                "La température de puisage d'ECS définie est trop élevée par rapport à la température que peut fournir le ballon tampon. \n" +
                "Vérifiez la saisie des paramètres relatifs au ballon de stockage tampon. Vérifier également" +
                " la saisie des paramètres de température de distribution (theta_2nd_e) et de génération ECS (Theta_Wm_Ecs).";
            throw new ArgumentException(message);
        }
    }

    // -------------------------------------------------------------------------
    // Handlers délégués (mode Ecs seul ECS saisonnier actif)
    // -------------------------------------------------------------------------
    private void Base_Hiver_Seulement()
    {
        // ECS-only hour with the base held off: only ECS consumption is rebuilt, losses and the
        // current Qfou_base_total are applied, and the appoint decides from the resulting profile.
        this.Q_Cef_Ecs.Clear();

        this.Tfin_ecs.CopyTo(this.Tfin_ch, 0);
        this.fp_app = this.Calcul_fp(1);
        // Qfou_base_total is not recomputed here, so it is zero unless a base run already set it
        // this hour.
        this.Appli_Pertes_Et_Base();
        this.ON_app = this.ON_OFF_Generateur(
            this.Tfin_base[this.Data_Sto.Zreg_ap - 1],
            this.Tfin[this.Data_Sto.Zreg_ap - 1],
            this.Data_Sto.Tc_ap,
            this.Data_Sto.dT_ap,
            this.ON_app);
        this.Traitement_Appoint();
    }

    private void Base_Toute_Annee()
    {
        // ECS-only hour with the base active: the same base-then-appoint sequence Run_Ch uses,
        // triggered straight after the ECS draw.
        this.Q_Cef_Ecs.Clear();

        this.Tfin_ecs.CopyTo(this.Tfin_ch, 0);
        this.fp_base = this.Calcul_fp(0);
        this.fp_app = this.Calcul_fp(1);
        this.ON_base = this.ON_OFF_Generateur(
            this.Tfin_ch[this.Data_Sto.Zreg_base - 1],
            this.Tfin[this.Data_Sto.Zreg_base - 1],
            this.Data_Sto.Tc_base,
            this.Data_Sto.dT_base,
            this.ON_base);
        this.Traitement_Base();
        this.ON_app = this.ON_OFF_Generateur(
            this.Tfin_base[this.Data_Sto.Zreg_ap - 1],
            this.Tfin[this.Data_Sto.Zreg_ap - 1],
            this.Data_Sto.Tc_ap,
            this.Data_Sto.dT_ap,
            this.ON_app);
        this.Traitement_Appoint();
    }

    // -------------------------------------------------------------------------
    // Run ECS et Chauffage
    // -------------------------------------------------------------------------
    public double Run_Ecs(
        double aQreq,
        double aTheta_aval,
        double aRat_puiDispo)
    {
        // First call of an hour: computes losses, draws ECS from the tank and, in ECS-only hours,
        // runs the generators at once.
        this.Init_Variables();
        double Qreq_ballon = aQreq;
        // Ajout du reste ECS non couvert au pas de temps précédent (appoint intégré)
        if (this.Data_Sto.id_type == T5_Obdelio_Ballon_Tampon_Data.E_Type_Assemblage.Appoint_Integre)
        {
            // With integrated appoint the ECS left uncovered by the previous appoint is asked of
            // the tank again.
            Qreq_ballon += this.Qrest_ecs;
        }

        // Losses are computed here, which is what allows a later Run_Ch in the same hour.
        this.Pertes_Thermiques();
        this.Appli_Besoin_Ecs(Qreq_ballon, aTheta_aval);

        if (this.IdEcs_Seul > 0)
        {
            this.Traitement_Ecs_Seule();
        }

        // Le reste ECS n'est pas ce que le ballon n'a pas fourni mais la partie qui doit être fournie à l'appoint
        if (this.Data_Sto.id_type == T5_Obdelio_Ballon_Tampon_Data.E_Type_Assemblage.Appoint_Separe)
        {
            // With separate appoint the tank shortfall is handed back for the separate appoint to
            // cover.
            this.Qrest = this.Qrest_ecs_ballon;
        }

        // Uses the caller's request, so a carried remainder added to Qreq_ballon does not change
        // Q_fou.
        this.Q_fou = aQreq - this.Qrest;
        return this.Q_fou;
    }

    public double Run_Ch(
        double aQreq,
        double aTheta_aval,
        double aRat_puiDispo)
    {
        // Second call of an hour: draws heating from the tank, then runs base and appoint, which
        // rebuild both consumption containers from zero.
        this.Init_Variables();
        this.Q_Cef_Ch.Clear();
        this.Q_Cef_Ecs.Clear();
        double Qreq_ballon = aQreq;
        if (this.Data_Sto.id_type == T5_Obdelio_Ballon_Tampon_Data.E_Type_Assemblage.Appoint_Integre)
        {
            // With integrated appoint the heating left uncovered by the previous appoint is added
            // to the tank request.
            Qreq_ballon += this.Qrest_ch;
        }

        // Losses missing means Run_Ecs did not run this hour, and the assembly must serve both
        // heating and ECS.
        if (!this.m_Is_Pertes_Calculees)
        {
            string message = "TITRE V OBDELIO Pile à combustible : \n" +
                " L'assemblage ballon et pile à combustible est placé dans une génération qui n'est connecté à aucun réseau de distribution ECS.\n" +
                "L'assemblage ballon et pile à combustible assure nécessairement les fonctions chauffage ET ECS.";
            throw new ArgumentException(message);
        }

        this.Appli_Besoin_Ch(Qreq_ballon, aTheta_aval);

        // Base is decided on the post-heating profile, appoint on the post-base profile, so the
        // order of these calls matters.
        this.fp_base = this.Calcul_fp(0);
        this.fp_app = this.Calcul_fp(1);
        this.ON_base = this.ON_OFF_Generateur(
            this.Tfin_ch[this.Data_Sto.Zreg_base - 1],
            this.Tfin[this.Data_Sto.Zreg_base - 1],
            this.Data_Sto.Tc_base,
            this.Data_Sto.dT_base,
            this.ON_base);
        this.Traitement_Base();
        this.ON_app = this.ON_OFF_Generateur(
            this.Tfin_base[this.Data_Sto.Zreg_ap - 1],
            this.Tfin[this.Data_Sto.Zreg_ap - 1],
            this.Data_Sto.Tc_ap,
            this.Data_Sto.dT_ap,
            this.ON_app);
        this.Traitement_Appoint();

        // Le reste Chauffage n'est pas ce que le ballon n'a pas fourni mais la partie qui doit être fournie à l'appoint
        if (this.Data_Sto.id_type == T5_Obdelio_Ballon_Tampon_Data.E_Type_Assemblage.Appoint_Separe)
        {
            // With separate appoint the tank heating shortfall is handed back for the separate
            // appoint to cover.
            this.Qrest = this.Qrest_ch_ballon;
        }

        this.Q_fou = aQreq - this.Qrest;
        return this.Q_fou;
    }

    // -------------------------------------------------------------------------
    // Délégués affectés à l'initialisation
    // -------------------------------------------------------------------------
    public delegate void D_Traitement_Appoint();

    /// <summary>
    /// Signature of the ECS-only handlers bound to Traitement_Ecs_Seule.
    /// </summary>
    public delegate void D_Ecs_Seule();
}
