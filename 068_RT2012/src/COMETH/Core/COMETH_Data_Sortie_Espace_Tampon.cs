// Brought from 046_RE2020 (Core/COMETH_Data_Sortie_Espace_Tampon.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

namespace COMETH
{
   /// <summary>
   /// COMETH Data de sortie de l'espace tampon (vecteurs sur l'ensemble de la durée de la simulation)
   /// </summary>
    public class COMETH_Data_Sortie_Espace_Tampon : COMETH_Data_Objet_Base
    {
        /// <summary>
        /// Holds eight per-step series for the buffer space. All are sized in the constructor to
        /// the simulation duration, so index h lines up across them, and all start at zero.
        /// </summary>
        private double[] m_O_b_therm;
        private double[] m_O_b_solaire;
        private double[] m_O_b_ecl;
        private double[] m_O_Theta;
        private double[] m_O_H_th_int_eq;
        private double[] m_O_H_th_ext;
        private double[] m_O_Fs_et;
        private double[] m_O_Qv_et_ent;

        public COMETH_Data_Sortie_Espace_Tampon()
        {
            // The duration is read once from the inherited Cadenceur. With a duration of 24, each
            // of the eight arrays holds 24 elements, 192 values in all.
            int Nh = this.Cadenceur.Duree_Simul.Valeur;

            this.m_O_b_therm = new double[Nh];
            this.m_O_b_solaire = new double[Nh];
            this.m_O_b_ecl = new double[Nh];
            this.m_O_Theta = new double[Nh];
            this.m_O_H_th_int_eq = new double[Nh];
            this.m_O_H_th_ext = new double[Nh];
            this.m_O_Fs_et = new double[Nh];
            this.m_O_Qv_et_ent = new double[Nh];
        }

    /// <summary>
    /// O_b_therm
    /// </summary>
    [RentaRo_Property(Title = "Coefficient de réduction des déperditions thermiques dû à la présence de l’espace tampon", Unit = "-")]
    public double[] O_b_therm
        {
            // Unlike the lighting outputs, these properties have setters, so a caller may replace
            // a whole series. The replacement array is not checked against the simulation
            // duration.
            get => m_O_b_therm;
            set => m_O_b_therm = value;
        }

    /// <summary>
    /// O_b_solaire
    /// </summary>
    [RentaRo_Property(Title = "Coefficient de réduction des flux solaires dû à la présence de l’espace tampon", Unit = "-")]
    public double[] O_b_solaire
        {
            get => m_O_b_solaire;
            set => m_O_b_solaire = value;
        }

    /// <summary>
    /// O_b_ecl
    /// </summary>
    [RentaRo_Property(Title = "Coefficient de réduction de l’éclairement dû à la présence de l’espace tampon (concerne uniquement les baies vitrées)", Unit = "-")]
    public double[] O_b_ecl
        {
            get => m_O_b_ecl;
            set => m_O_b_ecl = value;
        }

    /// <summary>
    /// O_Theta
    /// </summary>
    [RentaRo_Property(Title = "Température d’air dans l’espace tampon", Unit = "°C")]
    public double[] O_Theta
        {
            // A temperature series in °C with one value per step, kept alongside the coefficient
            // series in W/K and the flux series in W.
            get => m_O_Theta;
            set => m_O_Theta = value;
        }

    /// <summary>
    /// O_H_th_int_eq
    /// </summary>
    [RentaRo_Property(Title = "Coefficient d’échange thermique avec le volume chauffé équivalent", Unit = "W/K")]
    public double[] O_H_th_int_eq
        {
            // O_H_th_int_eq and O_H_th_ext are both in W/K. Multiplying either by a temperature
            // difference in K gives a value in W, the unit of O_Fs_et; for example, 50 W/K × 10 K
            // = 500 W.
            get => m_O_H_th_int_eq;
            set => m_O_H_th_int_eq = value;
        }

    /// <summary>
    /// O_H_th_ext
    /// </summary>
    [RentaRo_Property(Title = "Coefficient de transmission thermique global de l’espace tampon vers l’extérieur", Unit = "W/K")]
    public double[] O_H_th_ext
        {
            get => m_O_H_th_ext;
            set => m_O_H_th_ext = value;
        }

    /// <summary>
    /// O_Fs_et
    /// </summary>
    [RentaRo_Property(Title = "Flux de chaleur total transmis au travers des parois extérieures à l’espace tampon", Unit = "W")]
    public double[] O_Fs_et
        {
            get => m_O_Fs_et;
            set => m_O_Fs_et = value;
        }

    /// <summary>
    /// O_Qv_et_ent
    /// </summary>
    [RentaRo_Property(Title = "Débit volumique entrant dans l’espace tampon (venant de l’extérieur)", Unit = "m3/s")]
    public double[] O_Qv_et_ent
        {
            // A flow in m3/s per step. Over a step of 3600 s, multiply by 3600 to get a volume;
            // for example, 0.01 m3/s gives 36 m3.
            get => m_O_Qv_et_ent;
            set => m_O_Qv_et_ent = value;
        }
    }
}
