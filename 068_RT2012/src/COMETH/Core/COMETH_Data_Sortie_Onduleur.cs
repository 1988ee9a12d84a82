// Brought from 046_RE2020 (Core/COMETH_Data_Sortie_Onduleur.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.ComponentModel.Design;


namespace COMETH
{
    /// <summary>
    /// Holds the inverter's outputs for each simulation step: delivered power, MPPT power taken
    /// from the modules, input/output efficiency, and the sun's height and relative azimuth. The
    /// constructor sizes all five arrays to the inherited Cadenceur's Duree_Simul.Valeur, so index
    /// t means the same step in every array. The setters store whatever array they are given and do
    /// not check its length.
    /// </summary>
    public class COMETH_Data_Sortie_Onduleur : COMETH_Data_Objet_Base
    {
        /// <summary>
        /// Each backing array is indexed by simulation step, from 0 to Duree_Simul.Valeur - 1.
        /// </summary>
        private double[] m_O_Pond;
        private double[] m_O_P_MMPT;
        private double[] m_O_nond;
        private double[] m_O_Hs;
        private double[] m_O_Az_rel;

        public COMETH_Data_Sortie_Onduleur()
        {
            // The step count is read once, here, so a later change to Duree_Simul does not resize
            // these arrays.
            int temp_double_array_nb_Cad_length = this.Cadenceur.Duree_Simul.Valeur;
            m_O_Pond = new double[temp_double_array_nb_Cad_length];
            m_O_Hs = new double[temp_double_array_nb_Cad_length];
            m_O_Az_rel = new double[temp_double_array_nb_Cad_length];
            m_O_P_MMPT = new double[temp_double_array_nb_Cad_length];
            m_O_nond = new double[temp_double_array_nb_Cad_length];
        }

        /// <summary>
        /// The getter returns the stored array itself, so a caller that writes into it changes this
        /// object's data directly.
        /// </summary>
        [RentaRo_Property(Title = "Puissance électrique délivré par l'ondulateur par le réseau", Unit = "W")]
        public double[] O_Pond
        {
            get { return m_O_Pond; }
            set { m_O_Pond = value; }
        }

        [RentaRo_Property(Title = "Hauteur du soleil", Unit = "°")]
        public double[] O_Hs
        {
            get { return m_O_Hs; }
            set { m_O_Hs = value; }
        }

        [RentaRo_Property(Title = "Azimut relatif du soleil par rapport au panneau PV", Unit = "°")]
        public double[] O_Az_rel
        {
            get { return m_O_Az_rel; }
            set { m_O_Az_rel = value; }
        }

        [RentaRo_Property(Title = "Puissance MMPT des modules effectivement absorbée par l'ondulteur", Unit = "W")]
        public double[] O_P_MMPT
        {
            get { return m_O_P_MMPT; }
            set { m_O_P_MMPT = value; }
        }

        [RentaRo_Property(Title = "Rendement électrique Entrée/Sortie de l'ondulateur", Unit = "-")]
        public double[] O_nond
        {
            get { return m_O_nond; }
            set { m_O_nond = value; }
        }
    }
}
