// Brought from 046_RE2020 (Core/Engine/COMETH_Matrice_Meteo.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.IO;

namespace COMETH
{
    /// <summary>
    /// Hourly weather grid indexed [hour, column]. Data_Meteo is assigned from outside.
    /// </summary>
    public class COMETH_Matrice_Meteo
    {
        private int m_Nb_Colonnes;

        private int m_Nb_Lignes = 8760;

        private StreamReader m_sr;

        private double[,] m_Data_Meteo;

        public double[,] Data_Meteo { get => m_Data_Meteo; set => m_Data_Meteo = value; }

        public COMETH_Matrice_Meteo()
        {
            COMETH_Status.Status.Declenche_Status("Chargement des fichiers météo");
        }
    }
}
