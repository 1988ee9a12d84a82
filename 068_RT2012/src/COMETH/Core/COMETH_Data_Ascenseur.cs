// Brought from 046_RE2020 (Core/COMETH_Data_Ascenseur.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections.Generic;
using COMETH.Moteur.Bat.Ascenseur;

namespace COMETH
{
    /// <summary>
    /// conteneur des données des différents objets de type ascenseurs
    /// </summary>
    public class COMETH_Data_Ascenseur : COMETH_Data_Input_Base, NORBEMEX_Ascenseur
    {

        /// <summary>
        /// dénivelé total en mettre
        /// </summary>
        public double H { get; set; } 
        /// <summary>
        /// nombre d'étage desservi par l'ascenseur
        /// </summary>
        public int Netage { get; set; }
        /// <summary>
        /// débit de fluide
        /// </summary>
        public double Q { get; set; }
        /// <summary>
        /// volume du local de machinerie 
        /// </summary>
        public double V { get; set; }
        /// <summary>
        /// get/put sur la typologie d'ascenseur
        /// </summary>
        public E_Typologie_Ascenseur TechMac { get; set; }
        /// <summary>
        /// coefficient de perte de charge global
        /// </summary>
        public double Cp { get; set; } 
        /// <summary>
        /// get/put sur la nature confort ou silence de l'ascenseur pour savoir si on le coupe de nuit ou non
        /// </summary>
        public bool ScVeille { get; set; }
        /// <summary>
        /// Every property is a plain auto-property with no checks. The constructor sets nothing, so
        /// numbers start at 0, ScVeille at false and ZonesConnect at null.
        /// </summary>
        public double Pti { get; set; }
        /// <summary>
        /// surpression ventilateur cabine en pascal
        /// </summary>
        public double dP1 { get; set; }
        /// <summary>
        /// taux debit de ce ventilateur
        /// </summary>
        public double T1 { get; set; }
        /// <summary>
        /// surpression ventilateur machinerie en pascal
        /// </summary>
        public double dP2 { get; set; }
        /// <summary>
        /// taux debit de ce ventilateur
        /// </summary>
        public double T2 { get; set; }
        /// <summary>
        /// get/put sur la liste des zones desservies lors d'un transfert de débit d'une zone vers une autre
        /// </summary>
        public List<Zone_Connect> ZonesConnect { get; set; }

        /// <summary>
        /// constructeur 
        /// </summary>
        public COMETH_Data_Ascenseur()
        {

        }

    }
}
