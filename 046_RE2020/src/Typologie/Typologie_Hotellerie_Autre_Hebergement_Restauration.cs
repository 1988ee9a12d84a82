/*
 * Defines an abstract typology that adds nothing of its own to Typologie_Tertiaire. It has no
 * fields and no overrides, so every coefficient it answers comes from the base class. Because it
 * is abstract, it can only be used through a derived type.
 */
using STD;
using RE2020.Entree;
using System;
using Objet = System.Object;
using RE2020.Entree.Dv;
using RE2020.Entree.Eeclaira;
using RE2020.Entree.Ecl;
using RE2020.Entree.Bat;
using RE2020.Entree.Cfg;
using RE2020.Entree.Com;
using RE2020.Entree.Eau_ECS;
using RE2020.Entree.Eau_Util;
using RE2020.Entree.EGxs;
using RE2020.Entree.Eenv;
using RE2020.Entree.Enr;
using RE2020.Entree.Ens;
using RE2020.Entree.Eex;
using RE2020.Entree.Equip_Cui;
using RE2020.Entree.Equip_Lav;
using RE2020.Entree.Equip_Spe;
using RE2020.Entree.Equip_Spe_Car;
using RE2020.Entree.Equip_Spe_Ele;
using RE2020.Resultat;
using RE2020.Entree.Mur;
using RE2020.Entree.Pann;
using RE2020.Entree.Pors;
using RE2020.Entree.Rdiv;
using RE2020.Entree.Regr;
using RE2020.Entree.Simtest;
using RE2020.Entree.T_Echelle;
using RE2020.Entree.Utilic;
using RE2020.Entree.Veg;
using RE2020.Entree.Vent;
using RE2020.Entree.Verj;
using RE2020.Entree.Vitr;
using RE2020.Entree.Zcl;
using CSTB.RT.Algorithmes.Coeff;
using RE2020.Simulation;
using RE2020.RT2020ReglesSaisie;
using RE2020.InputV105;
using RE2020;
using RE2020.Stockage;
using RE2020.StockageCalcul;
using RE2020.Stockage.Resultat;
using RE2020.Extensions;
using RE2020.InputV105.Ens;
using RE2020.InputV105.EF_GES;
namespace RE2020.Typologie
{
    abstract class Typologie_Hotellerie_Autre_Hebergement_Restauration : Typologie_Tertiaire
    {
        /// <summary>
        /// The constructor body is empty, so no C1 or EIref entries are added here. Only what the
        /// base constructor sets up exists for this typology.
        /// </summary>
        public Typologie_Hotellerie_Autre_Hebergement_Restauration()
        {
           
        }
    }
}
