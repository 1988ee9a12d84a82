/*
 * Computes, for each time step, the state of a hydraulic intergroup heating distribution that
 * feeds several group distributions through hydro-ejectors. Run first reads the demand flag and
 * set-points from the shared management object. It then lets each hydro-ejector group compute its
 * flows from the matching secondary distribution and writes the summed flows back onto that
 * management object. From there it derives the mixed departure temperature, the mean network
 * temperature, the losses inside and outside the heated volume, the circulator power and the total
 * primary power. Data must be assigned before Index, Initialise or Run are used, since they all
 * read the cast _Data field.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;
using System.ComponentModel.Composition;
using RT2012.Extensions;
using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using static RT2012.Extensions.Outils_Data;
using RT2012.Extensions.EspaceTampon;
using RT2012.Extensions.Enums;

namespace T5_BELTEREL_hydroejecteur
{
    /// <summary>
    /// The metadata string names T5_BELTEREL_hydroejecteur_Data, which is the only data type the
    /// Data setter below accepts.
    /// </summary>
    [Export(typeof(IMoteur_Distribution_Intergroupe_Chaud_Extension))]
    [ExportMetadata("DataType", "T5_BELTEREL_hydroejecteur.T5_BELTEREL_hydroejecteur_Data")]
    class T5_BELTEREL_hydroejecteur : RT2012.Extensions.Distribution_Intergroupe_Chaud.IMoteur_Distribution_Intergroupe_Chaud_Extension
    {
        #region Attributs

        // theta_vc de calcul - indépendant de la zone climatique - selon la méthode RT2012
        internal const double theta_vc = 20.0;

        /// <summary>
        /// The setter casts to T5_BELTEREL_hydroejecteur_Data, so assigning any other data
        /// implementation throws InvalidCastException; the getter hands back that same object
        /// through the base type.
        /// </summary>
        public RT2012.Extensions.Distribution_Intergroupe_Chaud.NORBEMEX_Data_Distribution_Intergroupe_Chaud Data
        {
            get { return _Data; }
            set { _Data = (T5_BELTEREL_hydroejecteur_Data)value; }
        }

        /// <summary>
        /// Reads and writes straight through to the data object, so it throws
        /// NullReferenceException while Data is still unset.
        /// </summary>
        public int Index
        {
            get { return _Data.Index; }
            set { _Data.Index = value; }
        }

        /// <summary>
        /// Management object built in the constructor; Run reads its set-points and writes Qtot_Req
        /// and Qresid into it through the Ges_Reg_Primaire_Chaud property.
        /// </summary>
        private T5_BELTEREL_gestion_intergroupe Ges_Reg_Primaire;
        private T5_BELTEREL_hydroejecteur_Data _Data;

        // sortie du climat
        RT2012.Extensions.ISortieMoteur<double> _Theta_ext;
        /// <summary>
        /// Outdoor temperature supplied by the climate output named in the attribute; Run reads its
        /// Valeur for the losses outside the heated volume.
        /// </summary>
        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_ext)]
        public RT2012.Extensions.ISortieMoteur<double> Theta_ext
        {
            get { return _Theta_ext; }
            set { _Theta_ext = value; }
        }

        /// <summary>
        /// Backing field for Aut_Ch_Eff; Run does not read it.
        /// </summary>
        private int Auts_Ch;

        public int Aut_Ch_Eff
        {
            get { return Auts_Ch; }
            set { Auts_Ch = value; }
        }

        public RT2012.Extensions.Distribution_Intergroupe_Chaud.IMoteur_Gestion_Regulation_Intergroupe_Chaud Ges_Reg_Primaire_Chaud
        {
            get { return Ges_Reg_Primaire; }
            // The cast requires the T5_BELTEREL_gestion_intergroupe implementation; any other
            // management object throws here.
            set { Ges_Reg_Primaire = (T5_BELTEREL_gestion_intergroupe)value; }
        }

        public void Init()
        {
        }



        private int _Id_Et;
        /// <summary>
        /// Index de l'espace tampon
        /// </summary>
        public int Id_Et
        {
            get { return _Id_Et; }
            set { _Id_Et = value; }
        }

        private List<int> _List_Gr;
        /// <summary>
        /// Liste des index des distribution groupe reliés à l'espace tampon
        /// </summary>
        public List<int> List_Gr
        {
            get { return _List_Gr; }
            set { _List_Gr = value; }
        }

        #endregion

        #region Construction


        public T5_BELTEREL_hydroejecteur()
        {
            Ges_Reg_Primaire = new T5_BELTEREL_gestion_intergroupe();
            // The management object is created by the engine itself, on a hydraulic network.
            Ges_Reg_Primaire.Type_Prim = RT_Type_2nd.Reseau_Distribution_Hydraulique;
        }

        #endregion

        #region Variables sorties

        /// <summary>
        /// Run sets this to 0 on every call, so no auxiliary heat is counted inside the heated
        /// volume.
        /// </summary>
        private double _Phi_Aux_Vc;

        public double Phi_Aux_Vc
        {
            get { return _Phi_Aux_Vc; }
            set { _Phi_Aux_Vc = value; }
        }



        /// <summary>
        /// Losses inside the heated volume, driven by how far the mean network temperature exceeds
        /// the fixed 20 °C.
        /// </summary>
        private double _Phi_Pertes_Vc;

        public double Phi_Pertes_Vc
        {
            get { return _Phi_Pertes_Vc; }
            set { _Phi_Pertes_Vc = value; }
        }



        /// <summary>
        /// Losses outside the heated volume, driven by how far the mean network temperature exceeds
        /// the outdoor temperature.
        /// </summary>
        private double _Phi_Pertes_hVc;

        public double Phi_Pertes_hVc
        {
            get { return _Phi_Pertes_hVc; }
            set { _Phi_Pertes_hVc = value; }
        }



        /// <summary>
        /// Power asked of the generation: the management object's Phi_ds_req plus both loss terms,
        /// recomputed on each Run.
        /// </summary>
        private double _Phi_Sys_Prim;

        public double Phi_Sys_Prim
        {
            get { return _Phi_Sys_Prim; }
            set { _Phi_Sys_Prim = value; }
        }

        #endregion

        #region Variables intermediaires de calcul

        /// <summary>
        /// Circulator load factor from the last Run; it keeps its previous value when
        /// Gest_Circ_Prim_Ch matches neither case of the switch.
        /// </summary>
        private double _Mod_Circ;

        internal double Mod_Circ
        {
            get { return _Mod_Circ; }
            set { _Mod_Circ = value; }
        }

        #endregion

        /// <summary>
        /// Variable de sortie
        /// </summary>
        private double _Qeff;

        /// <summary>
        /// Effective primary flow of the last step: 0 when there is no operation, otherwise the
        /// larger of Qtot_Req and Qresid. It divides the mixed temperature sum and drives both
        /// circulator formulas.
        /// </summary>
        internal double Qeff
        {
            get { return _Qeff; }
            set { _Qeff = value; }
        }

        /// <summary>
        /// Order matters: group flows are summed before the mixed temperature is taken, and
        /// Theta_moy must be known before either loss term is computed.
        /// </summary>
        public void Run()
        {
            #region variables internes


            double theta_dist_gross;
            double theta_ext_max;
            #endregion
            //
            if (Ges_Reg_Primaire_Chaud.Delta_Fonc == 0)
            {
                // Pas de demande au réseau primaire pour cette période
                // la théta de départ est la consigne minimale du débit minimal
                theta_dist_gross = Ges_Reg_Primaire_Chaud.Theta_Depart;
                // With a zero flow, both circulator formulas below also give 0 for this step.
                Qeff = 0;
            }
            else
            {
                // With an empty group list, Qtot_Req and Qresid keep whatever values the
                // management object already holds.
                if (_Data.Groupe_hydro_collection.Count != 0)
                {
                    var Qtot_Req = 0.0;
                    var Qresid = 0.0;
                    for (var i = 0; i < _Data.Groupe_hydro_collection.Count; i++)
                    {
                        // Group i is paired with the secondary distribution at the same position,
                        // so both collections must list the groups in the same order. Each group
                        // receives that distribution's residual flow and effective flow and
                        // exposes its own qeff and qresid_s.
                        _Data.Groupe_hydro_collection[i].Run(Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection[i].Gestion_Regulation_Chaud.Q2nd_Resid, Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection[i].Gestion_Regulation_Chaud.Qeff);
                        Qtot_Req += _Data.Groupe_hydro_collection[i].qeff;
                        Qresid += _Data.Groupe_hydro_collection[i].qresid_s;
                    }
                    // Writing the sums back is what the mixed-temperature and Qeff lines below
                    // read.
                    Ges_Reg_Primaire_Chaud.Qtot_Req = Qtot_Req;
                    Ges_Reg_Primaire_Chaud.Qresid = Qresid;
                }

                // Calcul de la température moyenne de départ de la distribution intergroupe ----------------
                var Ttot_Req = 0.0;
                // Flow-weighted sum of the secondary return temperatures, each weighted by the
                // matching group's qeff.
                for (int i = 0; i < Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection.Count; i++)
                {
                    Ttot_Req += _Data.Groupe_hydro_collection[i].qeff * Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection[i].Gestion_Regulation_Chaud.Theta_Retour_2nd;
                }

                // Flow not drawn by the groups (Qresid above Qtot_Req) is mixed in at
                // Theta_Depart. Example: qeff 1 and 2 with returns 40 and 50 give 140; with Qresid
                // 4, Qtot_Req 3 and Theta_Depart 70, the excess adds 70, and 210 divided by Qeff 4
                // gives 52.5.
                theta_dist_gross = Ttot_Req + (Math.Max(
                    (0.0),
                    (Ges_Reg_Primaire_Chaud.Qresid - Ges_Reg_Primaire_Chaud.Qtot_Req)))
                    * Ges_Reg_Primaire_Chaud.Theta_Depart;
                // Calcul des températures moyennes -----------
                Qeff = Math.Max(Ges_Reg_Primaire_Chaud.Qtot_Req, Ges_Reg_Primaire_Chaud.Qresid);
                // Dividing by the larger of the two flows turns the weighted sum into a mean
                // temperature.
                theta_dist_gross /= Qeff;
            }
            // Calcul des températures moyennes -----------
            Theta_moy = (Ges_Reg_Primaire_Chaud.Theta_Depart + theta_dist_gross) / 2;

            //temperature du 20 °C
            theta_ext_max = theta_vc;

            // Calcul des pertes volume chauffé (RT2012)
            Phi_Pertes_Vc = Ges_Reg_Primaire_Chaud.Mod_pertes * _Data.Umoyen_Vc_Prim_Ch * _Data.Lvc_Prim * Math.Max(0, Theta_moy - theta_ext_max);

            // Calcul des pertes hors volume chauffé (RT2012)
            var theta_ext_hvc = B2nd * Theta_ext.Valeur + (1 - B2nd) * theta_ext_max  ;         //B2nd = 1 par défaut mais permet de prendre en compte le taux d'isolation local non chauffé 

            // Both loss terms are clipped at 0, so a network cooler than its surroundings adds no
            // gain. With B2nd fixed at 1, theta_ext_hvc is the outdoor temperature; continuing the
            // example, Theta_moy is (70 + 52.5) / 2 = 61.25, so 5 °C outside gives a gap of 56.25
            // K.
            Phi_Pertes_hVc = Ges_Reg_Primaire_Chaud.Mod_pertes * _Data.Umoyen_Hvc_Prim_Ch * _Data.Lhvc_Prim * Math.Max(0, Theta_moy - theta_ext_hvc);

            // Calcul de la puissance du circulateur (RT2012)
            switch (_Data.Gest_Circ_Prim_Ch)
            {
                case T5_BELTEREL_hydroejecteur_Data.E_Gest_Circ.Vitesse_Variable_Et_Maintien_Du_Reseau_Pression_Differentielle_constante:
                    // Constant differential pressure: the load factor follows (Qeff/Qnom)^(2/3),
                    // about 0.63 at half the nominal flow, then is scaled by Mod_pertes.
                    Mod_Circ = Ges_Reg_Primaire_Chaud.Mod_pertes * Math.Pow(Qeff / Ges_Reg_Primaire_Chaud.Qnom, (double)(2.0 / 3.0));
                    break;
                case T5_BELTEREL_hydroejecteur_Data.E_Gest_Circ.Vitesse_Variable_Et_Variation_Du_Pression_Differentielle:
                    // Variable differential pressure: the ratio x becomes 0.5x + 0.5x² before the
                    // 2/3 power; at x = 0.5 that is 0.375, giving about 0.52 before Mod_pertes.
                    Mod_Circ = Ges_Reg_Primaire_Chaud.Mod_pertes * Math.Pow(0.5 * (Qeff / Ges_Reg_Primaire_Chaud.Qnom) + 0.5 * (Qeff / Ges_Reg_Primaire_Chaud.Qnom) * (Qeff / Ges_Reg_Primaire_Chaud.Qnom), (double)(2.0 / 3.0));
                    break;
            }
            // Circulator electrical power is the load factor times the rated Pcirc_Prim_Ch; for
            // example, 0.63 × 100 W gives 63 W.
            Waux = Mod_Circ * _Data.Pcirc_Prim_Ch;

            // Calcul de la puissance auxiliaire  en volume chauffé (RT2012)
            Phi_Aux_Vc = 0;

            // Calcul de la puissance de distribution (RT2012)

            Phi_Sys_Prim = Ges_Reg_Primaire_Chaud.Phi_ds_req + Phi_Pertes_hVc + Phi_Pertes_Vc;


        }

        private double _Theta_moy;

        /// <summary>
        /// Mean of Theta_Depart and the mixed temperature, set on each Run and used by both loss
        /// terms.
        /// </summary>
        public double Theta_moy
        {
            get { return _Theta_moy; }
            set { _Theta_moy = value; }
        }

        private double _Waux;

        public double Waux
        {
            get { return _Waux; }
            set { _Waux = value; }
        }

        /// <summary>
        /// The getter always returns 1 and the setter discards its value, so the outdoor
        /// temperature used for the losses outside the heated volume is always the plain Theta_ext
        /// value.
        /// </summary>
        public double B2nd
        {
            get { return 1; }
            set { }
        }

        public void Init_OnNewHour(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Calls Initialize on each hydro-ejector group in list order; the list comes from the data
        /// object, so Data must be set first.
        /// </summary>
        public void Initialise()
        {
            for (int i = 0; i < _Data.Groupe_hydro_collection.Count; i++)
                _Data.Groupe_hydro_collection[i].Initialize();
        }


        public void Termine(object sender, EventArgs e)
        {

        }
    }

    /// <summary>
    /// Holds the values Run shares with the rest of the calculation. Run reads Delta_Fonc,
    /// Theta_Depart, Mod_pertes, Qnom, Phi_ds_req and the secondary collection, and writes Qtot_Req
    /// and Qresid. The engine's Ges_Reg_Primaire_Chaud setter accepts only this class.
    /// </summary>
    class T5_BELTEREL_gestion_intergroupe : RT2012.Extensions.Distribution_Intergroupe_Chaud.IMoteur_Gestion_Regulation_Intergroupe_Chaud
    {
        #region Attributs

        private RT2012.Extensions.Distribution_Groupe_Chaud.IMoteur_Distribution_Groupe_Chaud_Collection _Dist_Second_Chaud_Collection;

        /// <summary>
        /// Run indexes this collection in step with the data object's group list.
        /// </summary>
        public RT2012.Extensions.Distribution_Groupe_Chaud.IMoteur_Distribution_Groupe_Chaud_Collection Dist_Second_Chaud_Collection
        {
            get { return _Dist_Second_Chaud_Collection; }
            set { _Dist_Second_Chaud_Collection = value; }
        }

        private double _Theta_Max_Ch;

        public double Theta_Max_Ch
        {
            get { return _Theta_Max_Ch; }
            set { _Theta_Max_Ch = value; }
        }

        private RT_Type_2nd _Type_Prim;

        public RT_Type_2nd Type_Prim
        {
            get { return _Type_Prim; }
            set { _Type_Prim = value; }
        }

        private double _Adess;

        public double Adess
        {
            get { return _Adess; }
            set { _Adess = value; }
        }

        /// <summary>
        /// Run treats 0 as no operation for the step; any other value takes the full flow
        /// computation.
        /// </summary>
        private int _Delta_Fonc;

        public int Delta_Fonc
        {
            get { return _Delta_Fonc; }
            set { _Delta_Fonc = value; }
        }

        public void Init()
        {
        }

        private double _Mod_pertes;

        public double Mod_pertes
        {
            get { return _Mod_pertes; }
            set { _Mod_pertes = value; }
        }

        private double _Phi_ds_req;

        public double Phi_ds_req
        {
            get { return _Phi_ds_req; }
            set { _Phi_ds_req = value; }
        }

        /// <summary>
        /// Nominal flow that Qeff is divided by in both circulator formulas.
        /// </summary>
        private double _Qnom;

        public double Qnom
        {
            get { return _Qnom; }
            set { _Qnom = value; }
        }

        /// <summary>
        /// Overwritten by Run with the summed qresid_s of the groups whenever the group list is not
        /// empty.
        /// </summary>
        private double _Qresid;

        public double Qresid
        {
            get { return _Qresid; }
            set { _Qresid = value; }
        }

        /// <summary>
        /// Overwritten by Run with the summed qeff of the groups whenever the group list is not
        /// empty.
        /// </summary>
        private double _Qtot_Req;

        public double Qtot_Req
        {
            get { return _Qtot_Req; }
            set { _Qtot_Req = value; }
        }


        private Dictionary<int, double> _Rat_Bes_Gr;

        public Dictionary<int, double> Rat_Bes_Gr
        {
            get { return _Rat_Bes_Gr; }
            set { _Rat_Bes_Gr = value; }
        }

        private Dictionary<int, double> _Rat_Surf_Dess_Gr;

        public Dictionary<int, double> Rat_Surf_Dess_Gr
        {
            get { return _Rat_Surf_Dess_Gr; }
            set { _Rat_Surf_Dess_Gr = value; }
        }

        private Dictionary<int, double> _Rat_Surf_Gr;

        public Dictionary<int, double> Rat_Surf_Gr
        {
            get { return _Rat_Surf_Gr; }
            set { _Rat_Surf_Gr = value; }
        }

        private double _Sum_Agr_Prim;

        public double Sum_Agr_Prim
        {
            get { return _Sum_Agr_Prim; }
            set { _Sum_Agr_Prim = value; }
        }

        private double _Theta_Depart;

        public double Theta_Depart
        {
            get { return _Theta_Depart; }
            set { _Theta_Depart = value; }
        }

        private double _Theta_air_aval_eq;

        public double Theta_air_aval_eq
        {
            get { return _Theta_air_aval_eq; }
            set { _Theta_air_aval_eq = value; }
        }
        #endregion
    
    }

}
