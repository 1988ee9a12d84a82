/*
 * Holds the heating-side intergroup regulation values for the apartment module as plain
 * auto-properties that the host reads and writes. No member computes anything, and Init does
 * nothing, so every value is whatever a caller last assigned. Numbers start at 0, and the
 * dictionaries and the collection start at null.
 */
using System.Collections.Generic;

using RT2012.Extensions.Base;
using RentaRo;

using RT2012.Extensions;

using RT2012.Extensions.Enums;


using RT2012.Extensions.Distribution_Intergroupe_Chaud;
using RT2012.Extensions.Distribution_Intergroupe;



namespace T5_Elvilio_ModuleAppartement
{
    #region ModuleAppartementRT2012MoteurGestRegDistribInterGpe
    /// <summary>
    /// Implements the regulation interface with storage only. Callers must create the Rat_
    /// dictionaries themselves before adding group entries, because nothing here allocates them.
    /// </summary>
    public class ModuleAppartementRT2012ChaudMoteurGestRegDistribInterGpe : IMoteur_Gestion_Regulation_Intergroupe_Chaud
    {
        #region IMoteur_Extension Membres


        public double Theta_Max_Ch
        {
            get;
            set;
        }

        public RT_Type_2nd Type_Prim
        {
            get;
            set;
        }

        public double Adess
        {
            get;
            set;
        }

        public int Delta_Fonc
        {
            get;
            set;
        }

        public void Init()
        {
        }

        public double Mod_pertes
        {
            get;
            set;
        }

        public double Phi_ds_req
        {
            get;
            set;
        }

        public double Qnom
        {
            get;
            set;
        }

        public double Qresid
        {
            get;
            set;
        }

        public double Qtot_Req
        {
            get;
            set;
        }

        public Dictionary<int, double> Rat_Bes_Gr
        {
            get;
            set;
        }

        public Dictionary<int, double> Rat_Surf_Dess_Gr
        {
            get;
            set;
        }

        public Dictionary<int, double> Rat_Surf_Gr
        {
            get;
            set;
        }

        public double Sum_Agr_Prim
        {
            get;
            set;
        }

        public double Theta_Depart
        {
            get;
            set;
        }

        public double Theta_air_aval_eq
        {
            get;
            set;
        }





        #endregion

        #region IMoteur_Gestion_Regulation_Intergroupe_Chaud Membres


        /// <summary>
        /// Nothing here sets this collection, so the caller must supply the group distribution
        /// collection before it is read.
        /// </summary>
        public RT2012.Extensions.Distribution_Groupe_Chaud.IMoteur_Distribution_Groupe_Chaud_Collection Dist_Second_Chaud_Collection
        {
            get;
            set;
        }

        #endregion
    }
    #endregion
}
