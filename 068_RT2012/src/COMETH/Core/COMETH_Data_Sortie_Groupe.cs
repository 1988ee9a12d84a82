// Brought from 046_RE2020 (Core/COMETH_Data_Sortie_Groupe.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections.Generic;
using COMETH.Moteur.Gen.Generateur;
using COMETH.Data.Sortie.Emi.Data_Ventilateur_Local;
using COMETH.Data.Sortie.Bat.Data_Baie;
using COMETH.Data.Sortie.Bat.Data_Paroi_Opaque;
using COMETH.Data.Sortie.Bat.Data_Brasseur_Air;
using COMETH.Data.Sortie.Ven.Grille;

namespace COMETH
{
    /// <summary>
    /// Données temporaires de sortie de groupe
    /// </summary>
    public class COMETH_Data_Sortie_Groupe : COMETH_Data_Objet_Base
    {
        /// <summary>
        /// Liste des index des emetteurs ECS connectés.
        /// </summary>
        public List<int> Liste_Index_Emetteur_ECS_connectes { get; set; } = new List<int>();
        /// <summary>
        ///  Liste des index des échangeurs EG connectés.
        /// </summary>
        public List<int> Liste_Index_Echangeur_EG_connectes { get; set; } = new List<int>();

        /// <summary>
        /// Constructeur
        /// </summary>
        public COMETH_Data_Sortie_Groupe()
        {
            // setting time dependent var arrays
            int capacity = this.Cadenceur.Duree_Simul.Valeur;

            // Every per-step array in this constructor gets one slot per simulation step, read
            // from Cadenceur.Duree_Simul.Valeur, so the step index h runs from 0 to capacity-1.
            // With a Duree_Simul of 24, for example, each array has 24 slots indexed 0 to 23.
            // Because the length is taken from Cadenceur at construction time, Cadenceur must
            // already hold the run length when the object is built.
            O_Q_Cef = new COMETH_Matrice_Consommation[capacity];
            O_Q_Cef = new COMETH_Matrice_Consommation[capacity];
            // The loop fills every slot of the array assigned just above with its own
            // COMETH_Matrice_Consommation. Code can then write into O_Q_Cef[h] directly, because
            // an array of a class type would otherwise hold only null references.
            for (int i = 0; i < O_Q_Cef.Length; i++)
            {
                // A new instance is created for each step, so no two steps share a matrix, and
                // writing to one step leaves every other step unchanged.
                O_Q_Cef[i] = new COMETH_Matrice_Consommation();
            }

            // Primary-energy twin of O_Q_Cef, one matrix per step as well.
            O_Q_Cep = new COMETH_Matrice_Consommation[capacity];
            // This uses the same pattern as O_Q_Cef. Each step gets a distinct matrix, so
            // O_Q_Cep[h] is usable at once and is independent of every other step.
            for (int i = 0; i < O_Q_Cep.Length; i++)
            {
                O_Q_Cep[i] = new COMETH_Matrice_Consommation();
            }
            // Plain double, int and bool arrays need no fill loop because the runtime
            // zero-initialises them. Each entry reads 0 (or false) until the calculation stores a
            // value for that step.
            O_Phiint_elec = new double[capacity];
            O_Phiint_gaz = new double[capacity];

            // O_Welec_Cons holds reference objects like O_Q_Cef, so it gets the same per-step
            // fill, with a fresh COMETH_Vecteur_TelbeVan in each slot rather than null.
            O_Welec_Cons = new COMETH_Vecteur_TelbeVan[capacity];
            for (int i = 0; i < O_Welec_Cons.Length; i++) { O_Welec_Cons[i] = new COMETH_Vecteur_TelbeVan(); }

            O_Q_Cef_aux_distribution_Primaire = new double[capacity];
            O_Eelec_Prod_Coge = new double[capacity];
            O_Q_Cef_aux_distribution_Primaire = new double[capacity];
            O_W_Ecl_Horaire = new double[capacity];
            O_B_Ch_Horaire = new double[capacity];
            O_B_Fr_Horaire = new double[capacity];
            O_B_Qw_bruts_Horaire = new double[capacity];
            O_B_Qw_Horaire = new double[capacity];
            O_B_Qw_em_Horaire = new double[capacity];
            O_Einat = new double[capacity];
            O_Temp_op_moy = new double[capacity];
            O_Ind_occ = new double[capacity];
            O_Ind_Ecl = new double[capacity];
            // Unlike the arrays around it, O_Hg_es is given a fixed length that does not follow
            // capacity. Its size stays the same whatever the run length is.
            O_Hg_es = new double[1416];
            O_Q_Cef_BA = new double[capacity];
            O_Dtheta_tot_BA = new double[capacity];
            O_V_uw = new double[capacity];
            O_CeF_aux_ds = new double[capacity];
            O_Psys = new double[capacity];
            O_Temp_air = new double[capacity];
            O_Temp_air_moy = new double[capacity];
            O_Temp_op = new double[capacity];

            // The two authorisation series are stored as int per step rather than bool, while
            // O_Relance a few lines below is a bool array. All of them start at 0 or false.
            O_Auth_fr = new int[capacity];
            O_Auth_ch = new int[capacity];
            O_Temp_ext = new double[capacity];
            O_Vvent = new double[capacity];
            O_Relance = new bool[capacity];
            O_Temp_Cons_Init_Ch = new double[capacity];
            O_Temp_Cons_Init_Fr = new double[capacity];
            O_Temp_s = new double[capacity];
            O_Temp_m = new double[capacity];
            O_Temp_ms = new double[capacity];
            O_Temp_ma = new double[capacity];
            O_Temp_rm = new double[capacity];
            O_Temp_s_moy = new double[capacity];
            O_Temp_m_moy = new double[capacity];
            O_Temp_rm_moy = new double[capacity];
            O_Temp_eieq = new double[capacity];
            O_Temp_es = new double[capacity];
            O_Temp_em = new double[capacity];
            O_U1 = new double[capacity];
            O_U2 = new double[capacity];
            O_U3 = new double[capacity];
            O_Hgei = new double[capacity];
            O_Hges = new double[capacity];
            O_Hgis = new double[capacity];
            O_Hgms = new double[capacity];
            O_Hgem = new double[capacity];
            O_Meq = new double[capacity];
            O_Heq = new double[capacity];
            O_Weq = new double[capacity];
            O_Wmoy = new double[capacity];
            O_Q_sys_lat = new double[capacity];
            O_HR = new double[capacity];

            O_Phi_s = new double[capacity];
            O_Phi_i = new double[capacity];
            O_Phi_m = new double[capacity];

            O_Fs1 = new double[capacity];
            O_Fs2 = new double[capacity];

            O_Phi_sh = new double[capacity];
            O_Phi_ms = new double[capacity];
            O_Phi_ma = new double[capacity];

            O_Fs3 = new double[capacity];
            O_Ftvc = new double[capacity];

            O_Fsh_s_pt = new double[capacity];
            O_Fsh_vc_pt = new double[capacity];
            O_Fsh_s_po = new double[capacity];
            O_Fsh_vc_po = new double[capacity];

            O_Phiint_rad = new double[capacity];
            O_Phiint_conv = new double[capacity];
            O_Phiint_rad_Occ = new double[capacity];
            O_Phiint_conv_Occ = new double[capacity];
            O_Phiint_rad_Proc = new double[capacity];
            O_Phiint_conv_Proc = new double[capacity];
            O_Omegaint_Occ = new double[capacity];
            O_Omegaint_Proc = new double[capacity];

            O_Fecl_conv = new double[capacity];
            O_Fecl_rad = new double[capacity];

            O_Pertes_Recup_Rad = new double[capacity];
            O_Pertes_Recup_Conv = new double[capacity];

            // Since arrays are zero-initialised, every step starts at the E_Saison member whose
            // underlying value is 0. Any step the calculation never writes keeps that member.
            O_Saison = new E_Saison[capacity];

            O_Qv_surv = new double[capacity];
            // These five temperature tables are jagged. The outer dimension has a fixed six rows,
            // and each row is a full per-step array, so they are read as O_Theta_m[row][h]. The
            // rows are null until the loop below allocates them.
            O_Theta_m = new double[6][];
            O_Theta_s = new double[6][];
            O_Theta_i = new double[6][];
            O_Theta_rm = new double[6][];
            O_Theta_op = new double[6][];
            // A single loop allocates the matching row of all five tables together. This relies on
            // all five having the same outer length of six, which the lines above guarantee.
            for (int i = 0; i < O_Theta_m.Length; i++)
            {
                O_Theta_m[i] = new double[capacity];
                O_Theta_s[i] = new double[capacity];
                O_Theta_i[i] = new double[capacity];
                O_Theta_rm[i] = new double[capacity];
                O_Theta_op[i] = new double[capacity];
            }
            // O_Theta_rm_J is allocated at one slot per step like the flat arrays, not one per day
            // and not as a six-row table.
            O_Theta_rm_J = new double[capacity];

            O_Is_Conf_Adapt = new int[capacity];

            // The component output collections start empty rather than null, so per-component
            // results can be added straight away. Their size is not tied to capacity; it grows
            // with the items added.
            Data_Sortie_Ventilateur_Local_Collection = new List<COMETH_Data_Sortie_Ventilateur_Local>();

            // These two arrays, like O_Qv_surv, have private setters. Outside code fills them
            // element by element but cannot replace them with arrays of another length.
            O_Temp_mq_24h = new double[capacity];
            O_Temp_mq_Nbj_seq = new double[capacity];


            // The three comfort series are per-step arrays sized like the rest. They start at 0
            // until the comfort calculation fills them.
            Theta_op_conf_ch = new double[capacity];
            Theta_op_conf_ch_corr = new double[capacity];
            DTheta_op_conf_adapt = new double[capacity];

            #region arrays

            // Ppd, NbDegresHeures and DiesHoraire are also sized to capacity, even though they sit
            // in their own region.
            Ppd = new double[capacity];
            NbDegresHeures = new double[capacity];
            DiesHoraire = new double[capacity];
            Data_Sortie_Eclairage_Collection = new List<COMETH_Data_Sortie_Eclairage>();
            Data_Sortie_Baie_Collection = new List<COMETH_Data_Sortie_Baie>();
            Data_Sortie_Paroi_Opaque_Collection = new List<COMETH_Data_Sortie_Paroi_Opaque>();
            Data_Sortie_Grille_Collection = new List<COMETH_Data_Sortie_Grille>();
            // The constructor ends without allocating the air-exchange tables, O_Nbre_Souffle,
            // O_Nbre_Repris or O_Qtraversant. Those stay null until SetAirEchangeDim runs, so any
            // code that reads them needs that call first.
            Data_Sortie_Brasseur_Air_Collection = new List<COMETH_Data_Sortie_Brasseur_Air>();
            #endregion
        }


        /// <summary>
        /// Scalar surfaces such as this one hold a single value for the whole group rather than one
        /// per step. They stay 0 until assigned, since the constructor does not set them.
        /// </summary>
        [RentaRo_Property(Title = "Ensemble des parois déperditives du groupe excepté le plancher bas", Unit = "m2")]
        public double O_AT_Perm { get; set; }

        [RentaRo_Property(Title = "Surface de baies verticales d’un groupe orientées Nord", Unit = "m2")]
        public double O_Surf_baies_verti_nord { get; set; }

        [RentaRo_Property(Title = "Surface de baies verticales d’un groupe orientées Sud", Unit = "m2")]
        public double O_Surf_baies_verti_sud { get; set; }

        [RentaRo_Property(Title = "Surface de baies verticales d’un groupe orientées Est", Unit = "m2")]
        public double O_Surf_baies_verti_est { get; set; }

        [RentaRo_Property(Title = "Surface de baies verticales d’un groupe orientées Ouest", Unit = "m2")]
        public double O_Surf_baies_verti_ouest { get; set; }

        [RentaRo_Property(Title = "Surface de baies horizontales", Unit = "m2")]
        public double O_Surf_baies_horiz { get; set; }

        /// <summary>
        /// The constructor allocates this array, but its public setter lets a caller replace it.
        /// The length of whatever array is stored then sets the valid step indexes.
        /// </summary>
        [RentaRo_Property(Title = "Température de l'air extérieur", Unit = "°C")]
        public double[] O_Temp_ext { get; set; }

        [RentaRo_Property(Title = "Vitesse de vent corrigée", Unit = "m/s")]
        public double[] O_Vvent { get; set; }

        /// <summary>
        /// Stored as int rather than bool, so a reader must compare against a value instead of
        /// testing the entry directly.
        /// </summary>
        [RentaRo_Property(Title = "Autorisation effective de refroidissement, issue de la génération", Unit = "-")]
        public int[] O_Auth_fr { get; set; }

        [RentaRo_Property(Title = "Autorisation effective de chauffage, issue de la génération", Unit = "-")]
        public int[] O_Auth_ch { get; set; }

        [RentaRo_Property(Title = "Saison propre du groupe (0: froid, 1: misaison, 2: chaud, 3: ch+fr)", Unit = "-")]
        public E_Saison[] O_Saison { get; set; }

        [RentaRo_Property(Title = "Température de consigne de chauffage", Unit = "°C")]
        public double[] O_Temp_Cons_Init_Ch { get; set; }

        [RentaRo_Property(Title = "Température de consigne de refroidissement", Unit = "°C")]
        public double[] O_Temp_Cons_Init_Fr { get; set; }

        /// <summary>
        /// This is a bool per step, defaulting to false for every step the calculation does not
        /// mark.
        /// </summary>
        [RentaRo_Property(Title = "Indicateur de période de relance du groupe", Unit = "-")]
        public bool[] O_Relance { get; set; }

        [RentaRo_Property(Title = "Indicateur d'occupation", Unit = "-")]
        public double[] O_Ind_occ { get; set; }

        [RentaRo_Property(Title = "Indicateur d'éclairage de la zone", Unit = "-")]
        public double[] O_Ind_Ecl { get; set; }


        /// <summary>
        /// O_V_uw and the neighbouring per-step results are indexed by the same h as the
        /// temperature arrays, so a given step's values line up across all of them.
        /// </summary>
        [RentaRo_Property(Title = "volume eau mitigée horaire incluant la correction et la clé de repartition", Unit = "Wh")]
        public double[] O_V_uw { get; set; }

        [RentaRo_Property(Title = "Besoin total de chaud et de froid", Unit = "Wh")]
        public double[] O_Psys { get; set; }

        [RentaRo_Property(Title = "Energie latente fournie par les batteries froides", Unit = "Wh")]
        public double[] O_Q_sys_lat { get; set; }


        /// <summary>
        /// The _moy arrays here and the same-named arrays without the suffix further down are
        /// separate allocations. Writing one never changes the other.
        /// </summary>
        [RentaRo_Property(Title = "Température moyenne operative  du groupe", Unit = "°C")]
        public double[] O_Temp_op_moy { get; set; }

        [RentaRo_Property(Title = "Température moyenne de l'air du groupe", Unit = "°C")]
        public double[] O_Temp_air_moy { get; set; }

        [RentaRo_Property(Title = "Température moyenne operative du groupe", Unit = "°C")]
        public double[] O_Temp_s_moy { get; set; }

        [RentaRo_Property(Title = "Température moyenne de masse du groupe", Unit = "°C")]
        public double[] O_Temp_m_moy { get; set; }

        [RentaRo_Property(Title = "Température moyenne radiante moyennte du groupe", Unit = "°C")]
        public double[] O_Temp_rm_moy { get; set; }


        /// <summary>
        /// These final temperatures are per-step arrays sized in the constructor and independent of
        /// the _moy series above.
        /// </summary>
        [RentaRo_Property(Title = "Température finale operative  du groupe", Unit = "°C")]
        public double[] O_Temp_op { get; set; }

        [RentaRo_Property(Title = "Température finale de l'air du groupe", Unit = "°C")]
        public double[] O_Temp_air { get; set; }

        [RentaRo_Property(Title = "Température finale operative du groupe", Unit = "°C")]
        public double[] O_Temp_s { get; set; }

        [RentaRo_Property(Title = "Température finale de masse du groupe", Unit = "°C")]
        public double[] O_Temp_m { get; set; }

        [RentaRo_Property(Title = "Température finale radiante moyennte du groupe", Unit = "°C")]
        public double[] O_Temp_rm { get; set; }

        [RentaRo_Property(Title = "Température finale de masse du groupe dans le sens de l'inertie séquentielle", Unit = "°C")]
        public double[] O_Temp_ms { get; set; }

        [RentaRo_Property(Title = "Température finale de masse du groupe dans le sens de l'inertie annuelle", Unit = "°C")]
        public double[] O_Temp_ma { get; set; }

        /// <summary>
        /// O_Wmoy and O_HR are separate per-step arrays, and neither is computed from the other
        /// inside this class.
        /// </summary>
        [RentaRo_Property(Title = "Humidité moyenne de l'air au niveau du groupe", Unit = "g/m3")]
        public double[] O_Wmoy { get; set; }

        [RentaRo_Property(Title = "Humidité relative du groupe au pas de temps h", Unit = "-")]
        public double[] O_HR { get; set; }

        /// <summary>
        /// O_Temp_eieq and O_Hgei are stored side by side per step. Nothing in this class links
        /// their values; they are filled by the calculation.
        /// </summary>
        [RentaRo_Property(Title = "Température équivalente de l’air entrant dans le groupe en provenance de l’extérieur et d’autres groupes", Unit = "°C")]
        public double[] O_Temp_eieq { get; set; }

        [RentaRo_Property(Title = "Facteur de transmission thermique dû renouvellement d’air", Unit = "-")]
        public double[] O_Hgei { get; set; }

        /// <summary>
        /// O_Temp_es and O_Hges are likewise parallel per-step arrays indexed by the same h.
        /// </summary>
        [RentaRo_Property(Title = "Température extérieure équivalente des baies", Unit = "°C")]
        public double[] O_Temp_es { get; set; }

        [RentaRo_Property(Title = "Facteur de transmission thermique global pour les baies entre les environnements intérieurs et extérieurs", Unit = "-")]
        public double[] O_Hges { get; set; }

        /// <summary>
        /// O_Hg_es carries no RentaRo_Property, unlike O_Hges above it. Its length was fixed in the
        /// constructor rather than set to the step count.
        /// </summary>
        public double[] O_Hg_es { get; set; }

        [RentaRo_Property(Title = "Température extérieure équivalente des composants opaques", Unit = "°C")]
        public double[] O_Temp_em { get; set; }

        /// <summary>
        /// The three arrays with empty titles are still allocated per step in the constructor, like
        /// the titled ones.
        /// </summary>
        [RentaRo_Property(Title = "", Unit = "W")]
        public double[] O_Hgem { get; set; }

        [RentaRo_Property(Title = "", Unit = "W")]
        public double[] O_Hgis { get; set; }

        [RentaRo_Property(Title = "", Unit = "W")]
        public double[] O_Hgms { get; set; }

        /// <summary>
        /// O_U1, O_U2 and O_U3 are three independent per-step arrays of the same length.
        /// </summary>
        [RentaRo_Property(Title = "Coefficient de transfert1", Unit = "-")]
        public double[] O_U1 { get; set; }

        [RentaRo_Property(Title = "Coefficient de transfert2", Unit = "-")]
        public double[] O_U2 { get; set; }

        [RentaRo_Property(Title = "Coefficient de transfert3", Unit = "-")]
        public double[] O_U3 { get; set; }


        /// <summary>
        /// The flux arrays from here down are all per-step doubles allocated in the constructor, so
        /// index h refers to the same step in each.
        /// </summary>
        [RentaRo_Property(Title = "Flux de chaleur radiatif au noeud s dû aux sources internes", Unit = "W")]
        public double[] O_Phi_s { get; set; }

        [RentaRo_Property(Title = "Flux de chaleur convectif au noeud d'air dû aux sources internes et aux apports de chaleur convectifs dus à la lame d'air intérieure ventilée du vitrage", Unit = "W")]
        public double[] O_Phi_i { get; set; }

        [RentaRo_Property(Title = "Flux de chaleur radiatif au noeud Em dû aux sources internes", Unit = "W")]
        public double[] O_Phi_m { get; set; }

        /// <summary>
        /// O_Fs1, O_Fs2 and O_Fs3 are filled separately per step, and no total of them is kept in
        /// this class.
        /// </summary>
        [RentaRo_Property(Title = "Flux de chaleur transmis par les baies vitrées au groupe sous forme de rayonnement de courte longueur d’onde", Unit = "W")]
        public double[] O_Fs1 { get; set; }

        [RentaRo_Property(Title = "Flux de chaleur total transmis par les baies au groupe sous forme de rayonnement de grande longueur d’onde et d’échange convectif", Unit = "Wh/m3")]
        public double[] O_Fs2 { get; set; }

        [RentaRo_Property(Title = "Flux de chaleur transmis par les parois opaques au groupe sous forme de rayonnement de grande longueur d’onde et d’échange convectif", Unit = "W")]
        public double[] O_Fs3 { get; set; }

        [RentaRo_Property(Title = "Flux de chaleur transmis par les parois opaques au groupe sous forme de rayonnement de grande longueur d’onde et d’échange convectif", Unit = "W")]
        public double[] O_Phi_sh { get; set; }

        [RentaRo_Property(Title = "Flux de chaleur absorbé par la capacité thérmique Cms", Unit = "W")]
        public double[] O_Phi_ms { get; set; }

        [RentaRo_Property(Title = "Flux de chaleur absorbé par la capacité thérmique Cma", Unit = "W")]
        public double[] O_Phi_ma { get; set; }

        [RentaRo_Property(Title = "Flux total  transmis dû au rayonnement froid vers la voute céleste", Unit = "W")]
        public double[] O_Ftvc { get; set; }

        /// <summary>
        /// The four O_Fsh_ arrays are separate per-step series, and nothing here sums them into
        /// O_Ftvc.
        /// </summary>
        [RentaRo_Property(Title = "Flux de chaleur dû au rayonnement solaire absorbé transmis au groupe à travers le pont thermique", Unit = "W")]
        public double[] O_Fsh_s_pt { get; set; }

        [RentaRo_Property(Title = "Flux de chaleur dû au rayonnement froid de la voûte céleste transmis au groupe à travers le pont thermique", Unit = "W")]
        public double[] O_Fsh_vc_pt { get; set; }

        [RentaRo_Property(Title = "Flux de chaleur dû au rayonnement solaire absorbé transmis au groupe à travers les parois opaques", Unit = "W")]
        public double[] O_Fsh_s_po { get; set; }

        [RentaRo_Property(Title = "Flux de chaleur dû au rayonnement froid de la voûte céleste transmis au groupe à travers les parois opaques", Unit = "W")]
        public double[] O_Fsh_vc_po { get; set; }


        /// <summary>
        /// The total radiative and convective internal-gain arrays are stored apart from the
        /// occupant and process arrays below. Their consistency depends on whatever fills them, not
        /// on this class.
        /// </summary>
        [RentaRo_Property(Title = "Flux des apports internes radiatif", Unit = "W")]
        public double[] O_Phiint_rad { get; set; }

        [RentaRo_Property(Title = "Flux des apports internes convectif", Unit = "W")]
        public double[] O_Phiint_conv { get; set; }

        [RentaRo_Property(Title = "Flux des apports internes radiatif des occupants", Unit = "W")]
        public double[] O_Phiint_rad_Occ { get; set; }

        [RentaRo_Property(Title = "Flux des apports internes convectif des occupants", Unit = "W")]
        public double[] O_Phiint_conv_Occ { get; set; }

        [RentaRo_Property(Title = "Flux des apports internes radiatif des Process", Unit = "W")]
        public double[] O_Phiint_rad_Proc { get; set; }

        [RentaRo_Property(Title = "Flux des apports internes convectif des Process", Unit = "W")]
        public double[] O_Phiint_conv_Proc { get; set; }

        /// <summary>
        /// The lighting, recoverable-loss and humidity arrays that follow are also allocated to the
        /// step count and start at 0.
        /// </summary>
        [RentaRo_Property(Title = "Flux radiatif récupérable de l’éclairage artificiel", Unit = "Wh")]
        public double[] O_Fecl_rad { get; set; }

        [RentaRo_Property(Title = "Flux convectif récupérable de l’éclairage artificiel", Unit = "Wh")]
        public double[] O_Fecl_conv { get; set; }

        [RentaRo_Property(Title = "Flux radiatif récupérable des systèmes chauffage, refroidissement, ECS et brasseurs d'air", Unit = "Wh")]
        public double[] O_Pertes_Recup_Rad { get; set; }
        [RentaRo_Property(Title = "Flux convectif récupérable des systèmes chauffage, refroidissement, ECS et brasseurs d'air", Unit = "Wh")]
        public double[] O_Pertes_Recup_Conv { get; set; }

        [RentaRo_Property(Title = "Apports internes en humidité des process", Unit = "kg/kgas")]
        public double[] O_Omegaint_Proc { get; set; }

        [RentaRo_Property(Title = "Apports internes en humidité des occupants", Unit = "kg/s")]
        public double[] O_Omegaint_Occ { get; set; }

        /// <summary>
        /// The private setter means only this class assigns the array itself, which happens once in
        /// the constructor; its elements remain writable from outside.
        /// </summary>
        [RentaRo_Property(Title = "Température de masse sur 24h", Unit = "°C")]
        public double[] O_Temp_mq_24h { get; private set; }

        [RentaRo_Property(Title = "Température de masse sur la durée d'une séquence", Unit = "°C")]
        public double[] O_Temp_mq_Nbj_seq { get; private set; }

        /// <summary>
        /// This holds one value per step even though it describes a daily sliding value, so a day's
        /// value may repeat across that day's steps if written that way.
        /// </summary>
        [RentaRo_Property(Title = "Température extérieure moyenne journalière glissante valable au jour j", Unit = "°C")]
        public double[] O_Theta_rm_J { get; set; }

        /// <summary>
        /// O_Is_Conf_Adapt is an untitled int per step, starting at 0 for every step.
        /// </summary>
        public int[] O_Is_Conf_Adapt { get; set; }

        [RentaRo_Property(Title = "Impact sur la température opérative dû aux brasseurs d’air.", Unit = "°C")]
        public double[] O_Dtheta_tot_BA { get; set; }


        /// <summary>
        /// O_Meq, O_Heq and O_Weq are parallel per-step arrays describing the incoming air as one
        /// equivalent stream.
        /// </summary>
        [RentaRo_Property(Title = "Débit massique total entrant dans le groupe", Unit = "kg/s")]
        public double[] O_Meq { get; set; }

        [RentaRo_Property(Title = "Enthalpie spécifique équivalente de l’air entrant dans le groupe", Unit = "Wh/kg")]
        public double[] O_Heq { get; set; }

        [RentaRo_Property(Title = "Humidité équivalente de l'air entrant dans le groupe", Unit = "kg/kg")]
        public double[] O_Weq { get; set; }

        /// <summary>
        /// This has a private setter like the two mass-temperature arrays: it is allocated once in
        /// the constructor and filled per element afterwards.
        /// </summary>
        [RentaRo_Property(Title = "Débit volumique de surventilation par ouverture des baies", Unit = "m3/h")]
        public double[] O_Qv_surv { get; private set; }


        /// <summary>
        /// This per-step count is allocated only by SetAirEchangeDim, with dureeSimu entries, and
        /// stays null before that call.
        /// </summary>
        [RentaRo_Property(Title = "Nombre des débits d'air entrant dans le groupe (ventilation, entrée d'air, perméabilité extérieure, perméabilité entre groupes)", Unit = "-")]
        public int[] O_Nbre_Souffle { get; set; }

        /// <summary>
        /// The layout is [j][h], where j is below the aCapacity_Souf given to SetAirEchangeDim and
        /// h is the step. String entries start null until a flow origin is written.
        /// </summary>
        [RentaRo_Property(Title = "Origine débit d'air massique entrant j")]
        public string[][] O_Type_aj_Souffe { get; set; }

        /// <summary>
        /// This shares the [j][h] layout with the other incoming tables, so O_Qmaj_Souffle[j][h],
        /// O_Taj_Souffle[j][h] and O_Wj_Souffle[j][h] describe the same flow at the same step.
        /// </summary>
        [RentaRo_Property(Title = "Débit d'air massique j entrant dans le groupe", Unit = "kg/s")]
        public double[][] O_Qmaj_Souffle { get; set; }

        [RentaRo_Property(Title = "Température d'air associée au débit j entrant dans le groupe", Unit = "°C")]
        public double[][] O_Taj_Souffle { get; set; }

        [RentaRo_Property(Title = "Humidité spécifique associée au débit j entrant dans le groupe", Unit = "kg/kg")]
        public double[][] O_Wj_Souffle { get; set; }

        /// <summary>
        /// Like O_Nbre_Souffle, this count is allocated in SetAirEchangeDim, with one entry per
        /// step.
        /// </summary>
        [RentaRo_Property(Title = "Nombre des débits d'air sortant du groupe (ventilation, entrée d'air, perméabilité extérieure, perméabilité entre groupes)", Unit = "-")]
        public int[] O_Nbre_Repris { get; set; }

        /// <summary>
        /// The outgoing tables use the [j][h] layout with j below aCapacity_Repr, which can differ
        /// from the incoming count.
        /// </summary>
        [RentaRo_Property(Title = "Origine débit d'air massique sortant j")]
        public string[][] O_Type_aj_Repris { get; set; }

        [RentaRo_Property(Title = "Débit d'air massique j sortant du groupe", Unit = "kg/s")]
        public double[][] O_Qmaj_Repris { get; set; }

        /// <summary>
        /// These two lack the attribute but are sized in SetAirEchangeDim alongside O_Qmaj_Repris,
        /// so all four outgoing tables share the same [j][h] shape.
        /// </summary>
        public double[][] O_Taj_Repris { get; set; }
        public double[][] O_Wj_Repris { get; set; }

        /// <summary>
        /// This is a flat per-step array sized to dureeSimu in SetAirEchangeDim rather than to the
        /// constructor's capacity.
        /// </summary>
        [RentaRo_Property(Title = "Débit massique d'air traversant du groupe", Unit = "kg/s")]
        public double[] O_Qtraversant { get; set; }

        /// <summary>
        /// These are the six-row jagged tables allocated in the constructor, indexed [row][h], in
        /// contrast to the [j][h] air tables whose row count is a parameter.
        /// </summary>
        public double[][] O_Theta_m { get; set; }
        public double[][] O_Theta_s { get; set; }
        public double[][] O_Theta_i { get; set; }
        public double[][] O_Theta_rm { get; set; }
        public double[][] O_Theta_op { get; set; }

        /// <summary>
        /// The heating and cooling need arrays are separate per-step series. Neither is derived
        /// from O_Psys inside this class.
        /// </summary>
        [RentaRo_Property(Title = "Besoins Horaire en chaud du groupe", Unit = "Wh")]
        public double[] O_B_Ch_Horaire { get; set; }

        [RentaRo_Property(Title = "Besoins Horaire en froid du groupe", Unit = "Wh")]
        public double[] O_B_Fr_Horaire { get; set; }

        /// <summary>
        /// The three hot-water need arrays are distinct allocations, so gross, group and
        /// equivalent-emitter values are stored independently per step.
        /// </summary>
        [RentaRo_Property(Title = "Besoins horaires intermédiaires bruts d'ECS du groupe", Unit = "Wh/K")]
        public double[] O_B_Qw_bruts_Horaire { get; set; }

        [RentaRo_Property(Title = "Besoins horaires d'ECS de tous les émetteurs ECS équivalents du groupe", Unit = "Wh/K")]
        public double[] O_B_Qw_Horaire { get; set; }

        [RentaRo_Property(Title = "Besoins horaires d'ECS de l'émetteur équivalent", Unit = "Wh/K")]
        public double[] O_B_Qw_em_Horaire { get; set; }

        [RentaRo_Property(Title = "Besoins Horaire d'éclairage", Unit = "Wh")]
        public double[] O_W_Ecl_Horaire { get; set; }

        /// <summary>
        /// Each element is the matrix created for that step in the constructor, so O_Q_Cef[h] is
        /// never null unless the array is replaced through this setter.
        /// </summary>
        [RentaRo_Property(Title = "Consommation en énegie finale du groupe", Unit = "Wh")]
        public COMETH_Matrice_Consommation[] O_Q_Cef { get; set; }

        /// <summary>
        /// This is built the same way as O_Q_Cef, with one independent matrix per step.
        /// </summary>
        [RentaRo_Property(Title = "Consommation en énergie primaire du groupe", Unit = "Wh")]
        public COMETH_Matrice_Consommation[] O_Q_Cep { get; set; }

        [RentaRo_Property(Title = "Consommation électrique finale du groupe", Unit = "Wh")]
        public double[] O_Phiint_elec { get; set; }

        [RentaRo_Property(Title = "Consommation de gaz finale du groupe", Unit = "Wh")]
        public double[] O_Phiint_gaz { get; set; }

        /// <summary>
        /// Each element is a per-step COMETH_Vecteur_TelbeVan created in the constructor.
        /// </summary>
        [RentaRo_Property(Title = "Matrice des consommations électriques par usage du groupe", Unit = "Wh")]
        public COMETH_Vecteur_TelbeVan[] O_Welec_Cons { get; set; }

        [RentaRo_Property(Title = "Consommation en énergie finale des brasseurs d'air", Unit = "Wh")]
        public double[] O_Q_Cef_BA { get; set; }

        /// <summary>
        /// O_Eelec_Prod_Coge is a plain per-step double array starting at 0.
        /// </summary>
        [RentaRo_Property(Title = "Production d'électicité par les cogénérateurs associée au groupe", Unit = "Wh")]
        public double[] O_Eelec_Prod_Coge { get; set; }

        [RentaRo_Property(Title = "Consommations  en énergie finale des pompes et circulateurs des réseaux de chauffage/ refroid. et ECS du groupe", Unit = "Wh")]
        public double[] O_CeF_aux_ds { get; set; }

        [RentaRo_Property(Title = "Consommation en énergie finale des auxiliaires de distribution Primaire", Unit = "Wh")]
        public double[] O_Q_Cef_aux_distribution_Primaire { get; set; }

        /// <summary>
        /// O_DTI, O_Tic_Start and O_Tic_End are scalars that the constructor never sets, so they
        /// read 0 until assigned.
        /// </summary>
        public double O_DTI { get; set; }
        public int O_Tic_Start { get; set; }
        public int O_Tic_End { get; set; }

        /// <summary>
        /// This is a per-step array, unlike the Nb_h_inconf counters below, which are single
        /// totals.
        /// </summary>
        [RentaRo_Property(Title = "Dies horaire", Unit = "%")]
        public double[] DiesHoraire { get; set; }

        [RentaRo_Property(Title = "Predicted Percentage of Dissatisfied", Unit = "%")]

        public double[] Ppd { get; set; }

        /// <summary>
        /// NbDegresHeures is allocated per step, so any run total has to be summed from its
        /// entries.
        /// </summary>
        [RentaRo_Property(Title = "Dies horaire", Unit = "°C.h")]
        public double[] NbDegresHeures { get; set; }

        [RentaRo_Property(Title = "Température limite de confort chaud", Unit = "°C")]
        public double[] Theta_op_conf_ch { get; set; }

        [RentaRo_Property(Title = "Température limite de confort chaud corrigée", Unit = "°C")]
        public double[] Theta_op_conf_ch_corr { get; set; }

        [RentaRo_Property(Title = "Ecart entre la température de confort chaud et la température de consigne de refroidissement en occupation", Unit = "°C")]
        public double[] DTheta_op_conf_adapt { get; set; }

        /// <summary>
        /// The three Nb_h_inconf counters are single ints for the whole run, not per-step arrays,
        /// and start at 0.
        /// </summary>
        [RentaRo_Property(Title = "Nombre d’heures pour lesquelles la température opérative est supérieure à la température d’inconfort", Unit = "h")]
        public int Nb_h_inconf { get; set; }

        [RentaRo_Property(Title = "Nombre d’heures pour lesquelles la température opérative est supérieure à la température d’inconfort + 1 °C", Unit = "h")]
        public int Nb_h_inconf_1 { get; set; }

        [RentaRo_Property(Title = "Nombre d’heures pour lesquelles la température opérative est supérieure à la température d’inconfort + 2 °C", Unit = "h")]
        public int Nb_h_inconf_2 { get; set; }

        /// <summary>
        /// The three O_Taux_ ratios are group-level scalars. Nothing in this class keeps their sum
        /// fixed.
        /// </summary>
        [RentaRo_Property(Title = "part de surface du groupe ayant accés à la lumière naturelle", Unit = "-")]
        public double O_Taux_eclnat { get; set; }

        [RentaRo_Property(Title = "Ratio de surface du groupe étant situé en fond de local profond", Unit = "-")]
        public double O_Taux_fond_local { get; set; }

        [RentaRo_Property(Title = "Ratio des surfaces du groupes n’ayant pas accès à la lumière naturelle", Unit = "-")]
        public double O_Taux_pas_eclnat { get; set; }

        /// <summary>
        /// O_Einat is the per-step counterpart to these scalar ratios and is allocated with the
        /// other step arrays.
        /// </summary>
        [RentaRo_Property(Title = "Calcul du niveau d'éclairement à la lumière naturelle", Unit = "-")]
        public double[] O_Einat { get; set; }

        /// <summary>
        /// All six collections are created empty in the constructor. Their public setters allow
        /// replacement, so a null can only appear if a caller assigns one.
        /// </summary>
        public List<COMETH_Data_Sortie_Ventilateur_Local> Data_Sortie_Ventilateur_Local_Collection { get; set; }
        public List<COMETH_Data_Sortie_Eclairage> Data_Sortie_Eclairage_Collection { get; set; }
        public List<COMETH_Data_Sortie_Baie> Data_Sortie_Baie_Collection { get; set; }
        public List<COMETH_Data_Sortie_Paroi_Opaque> Data_Sortie_Paroi_Opaque_Collection { get; set; }
        public List<COMETH_Data_Sortie_Brasseur_Air> Data_Sortie_Brasseur_Air_Collection { get; set; }
        public List<COMETH_Data_Sortie_Grille> Data_Sortie_Grille_Collection { get; set; }

        /// <summary>
        /// allocation des vecteurs d'échange d'air variant dans le temps
        /// </summary>
        /// <param name="aCapacity_Souf"></param>
        /// <param name="aCapacity_Repr"></param>
        /// <param name="dureeSimu"></param>
        public void SetAirEchangeDim(int aCapacity_Souf, int aCapacity_Repr, int dureeSimu)
        {
            // The air tables use a [flow][step] layout. With aCapacity_Souf = 3, aCapacity_Repr =
            // 2 and dureeSimu = 24, the incoming tables get 3 rows and the outgoing tables get 2
            // rows, each of 24 entries. Each call creates new arrays, so values written before a
            // repeat call are dropped.
            O_Type_aj_Souffe = new string[aCapacity_Souf][];
            O_Qmaj_Souffle = new double[aCapacity_Souf][];
            O_Taj_Souffle = new double[aCapacity_Souf][];
            O_Wj_Souffle = new double[aCapacity_Souf][];

            // The outgoing row count comes from aCapacity_Repr, independent of the incoming count
            // above.
            O_Type_aj_Repris = new string[aCapacity_Repr][];
            O_Qmaj_Repris = new double[aCapacity_Repr][];
            O_Taj_Repris = new double[aCapacity_Repr][];
            O_Wj_Repris = new double[aCapacity_Repr][];

            // These are sized by the dureeSimu argument rather than by the Cadenceur value the
            // constructor used, so their length is whatever the caller passes.
            O_Qtraversant = new double[dureeSimu];

            O_Nbre_Souffle = new int[dureeSimu];
            O_Nbre_Repris = new int[dureeSimu];

            // With a capacity of 0 this loop does nothing and the outer arrays stay empty. A
            // negative capacity would already have thrown OverflowException when the outer arrays
            // were created.
            for (int i = 0; i < aCapacity_Souf; i++)
            {
                O_Type_aj_Souffe[i] = new string[dureeSimu];
                O_Qmaj_Souffle[i] = new double[dureeSimu];
                O_Taj_Souffle[i] = new double[dureeSimu];
                O_Wj_Souffle[i] = new double[dureeSimu];
            }

            // The outgoing rows are filled the same way, each row getting its own per-step arrays,
            // so no two flows share storage.
            for (int i = 0; i < aCapacity_Repr; i++)
            {
                O_Type_aj_Repris[i] = new string[dureeSimu];
                O_Qmaj_Repris[i] = new double[dureeSimu];
                O_Taj_Repris[i] = new double[dureeSimu];
                O_Wj_Repris[i] = new double[dureeSimu];
            }
        }
    }
}
