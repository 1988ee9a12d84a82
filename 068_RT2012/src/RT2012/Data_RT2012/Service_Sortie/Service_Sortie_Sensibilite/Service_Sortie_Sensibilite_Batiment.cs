/*
 * Converts one building's sensitivity results into a "Sortie_Sensibilite_Batiment" element. It
 * defaults an empty name to "Batiment_<Index>", passes the element through the base-class
 * overload, then appends 58 numeric results in a fixed sequence, each rounded to one decimal.
 * Last, it wraps every zone of the building in a "Sortie_Sensibilite_Zone_Collection" using
 * Service_Sortie_Sensibilite_Zone. That service in turn serialises each zone's groups through
 * Service_Sortie_Sensibilite_Groupe, giving a building, zone and group tree.
 */
using RT2012.Sortie.RT_Data_Sensibilite;
using System;
using System.Xml.Linq;

namespace RT2012.Data_RT2012.Service_Sortie.Service_Sortie_Sensibilite
{
    class Service_Sortie_Sensibilite_Batiment : Service_Sortie_Base
    {
        public XElement CreeXMLElementAPartirDe(RT_Data_Sortie_Sensibilite_Batiment sortie_Sensibilite_Batiment)
        {
           
            // This tag is what Service_Sortie_Projet places inside
            // Sortie_Sensibilite_Batiment_Collection.
            XElement xml_Elemnet_Principal = new XElement("Sortie_Sensibilite_Batiment");

            // A null or empty Name is overwritten on the record itself, before the base overload
            // receives the record, so a record with Index 2 leaves this call named "Batiment_2".
            if (String.IsNullOrEmpty(sortie_Sensibilite_Batiment.Name))
            {
                sortie_Sensibilite_Batiment.Name = "Batiment_" + sortie_Sensibilite_Batiment.Index.ToString();
            }

            // The overload's return value replaces the local, so the values below are added to
            // whatever element it returns.
            xml_Elemnet_Principal = CreeXMLElementAPartirDe(xml_Elemnet_Principal, sortie_Sensibilite_Batiment);

            // Every value goes through Math.Round(x, 1), which by default rounds midpoints to
            // even; 3.14159 is written as 3.1. The first 26 elements come in pairs, a _Bbio value
            // followed by its _Cep value.
            xml_Elemnet_Principal.Add(new XElement("Permea_MI_Bbio", Math.Round(sortie_Sensibilite_Batiment.Permea_MI_Bbio, 1)));
            xml_Elemnet_Principal.Add(new XElement("Permea_MI_Cep", Math.Round(sortie_Sensibilite_Batiment.Permea_MI_Cep, 1)));
            xml_Elemnet_Principal.Add(new XElement("Permea_LC_Bbio", Math.Round(sortie_Sensibilite_Batiment.Permea_LC_Bbio, 1)));
            xml_Elemnet_Principal.Add(new XElement("Permea_LC_Cep", Math.Round(sortie_Sensibilite_Batiment.Permea_LC_Cep, 1)));
            xml_Elemnet_Principal.Add(new XElement("Permea_Tertiaire_Bbio", Math.Round(sortie_Sensibilite_Batiment.Permea_Tertiaire_Bbio, 1)));
            xml_Elemnet_Principal.Add(new XElement("Permea_Tertiaire_Cep", Math.Round(sortie_Sensibilite_Batiment.Permea_Tertiaire_Cep, 1)));
            // The Apport entries come in Aug and Dim variants for both Sw_Sp and Sw_Ap, each with
            // _Bbio and _Cep, making eight elements in all.
            xml_Elemnet_Principal.Add(new XElement("Apport_Sw_Sp_Aug_Bbio", Math.Round(sortie_Sensibilite_Batiment.Apport_Sw_Sp_Aug_Bbio, 1)));
            xml_Elemnet_Principal.Add(new XElement("Apport_Sw_Sp_Aug_Cep", Math.Round(sortie_Sensibilite_Batiment.Apport_Sw_Sp_Aug_Cep, 1)));
            xml_Elemnet_Principal.Add(new XElement("Apport_Sw_Sp_Dim_Bbio", Math.Round(sortie_Sensibilite_Batiment.Apport_Sw_Sp_Dim_Bbio, 1)));
            xml_Elemnet_Principal.Add(new XElement("Apport_Sw_Sp_Dim_Cep", Math.Round(sortie_Sensibilite_Batiment.Apport_Sw_Sp_Dim_Cep, 1)));
            xml_Elemnet_Principal.Add(new XElement("Apport_Sw_Ap_Aug_Bbio", Math.Round(sortie_Sensibilite_Batiment.Apport_Sw_Ap_Aug_Bbio, 1)));
            xml_Elemnet_Principal.Add(new XElement("Apport_Sw_Ap_Aug_Cep", Math.Round(sortie_Sensibilite_Batiment.Apport_Sw_Ap_Aug_Cep, 1)));
            xml_Elemnet_Principal.Add(new XElement("Apport_Sw_Ap_Dim_Bbio", Math.Round(sortie_Sensibilite_Batiment.Apport_Sw_Ap_Dim_Bbio, 1)));
            xml_Elemnet_Principal.Add(new XElement("Apport_Sw_Ap_Dim_Cep", Math.Round(sortie_Sensibilite_Batiment.Apport_Sw_Ap_Dim_Cep, 1)));
            // Facteur_Tt_Lum, Valeurs_U, Valeur_Usp_Uap and Valeurs_Ponts_Th each add one _Bbio
            // and one _Cep element, with Bbio first.
            xml_Elemnet_Principal.Add(new XElement("Facteur_Tt_Lum_Bbio", Math.Round(sortie_Sensibilite_Batiment.Facteur_Tt_Lum_Bbio, 1)));
            xml_Elemnet_Principal.Add(new XElement("Facteur_Tt_Lum_Cep", Math.Round(sortie_Sensibilite_Batiment.Facteur_Tt_Lum_Cep, 1)));
            xml_Elemnet_Principal.Add(new XElement("Valeurs_U_Bbio", Math.Round(sortie_Sensibilite_Batiment.Valeurs_U_Bbio, 1)));
            xml_Elemnet_Principal.Add(new XElement("Valeurs_U_Cep", Math.Round(sortie_Sensibilite_Batiment.Valeurs_U_Cep, 1)));
            xml_Elemnet_Principal.Add(new XElement("Valeur_Usp_Uap_Bbio", Math.Round(sortie_Sensibilite_Batiment.Valeur_Usp_Uap_Bbio, 1)));
            xml_Elemnet_Principal.Add(new XElement("Valeur_Usp_Uap_Cep", Math.Round(sortie_Sensibilite_Batiment.Valeur_Usp_Uap_Cep, 1)));
            xml_Elemnet_Principal.Add(new XElement("Valeurs_Ponts_Th_Bbio", Math.Round(sortie_Sensibilite_Batiment.Valeurs_Ponts_Th_Bbio, 1)));
            xml_Elemnet_Principal.Add(new XElement("Valeurs_Ponts_Th_Cep", Math.Round(sortie_Sensibilite_Batiment.Valeurs_Ponts_Th_Cep, 1)));
            // The inertia pairs cover only Tres_Legere and Tres_Lourde, and they end the 26 paired
            // elements that began with Permea_MI_Bbio.
            xml_Elemnet_Principal.Add(new XElement("Inertie_Tres_Legere_Bbio", Math.Round(sortie_Sensibilite_Batiment.Inertie_Tres_Legere_Bbio, 1)));
            xml_Elemnet_Principal.Add(new XElement("Inertie_Tres_Legere_Cep", Math.Round(sortie_Sensibilite_Batiment.Inertie_Tres_Legere_Cep, 1)));
            xml_Elemnet_Principal.Add(new XElement("Inertie_Tres_Lourde_Bbio", Math.Round(sortie_Sensibilite_Batiment.Inertie_Tres_Lourde_Bbio, 1)));
            xml_Elemnet_Principal.Add(new XElement("Inertie_Tres_Lourde_Cep", Math.Round(sortie_Sensibilite_Batiment.Inertie_Tres_Lourde_Cep, 1)));
            // From here until the scenario entries end, every name carries Cep and has no _Bbio
            // counterpart.
            xml_Elemnet_Principal.Add(new XElement("Ventilation_Classe_B_Cep", Math.Round(sortie_Sensibilite_Batiment.Ventilation_Classe_B_Cep, 1)));
            xml_Elemnet_Principal.Add(new XElement("Ventilation_Amelio_Cep", Math.Round(sortie_Sensibilite_Batiment.Ventilation_Amelio_Cep, 1)));
            xml_Elemnet_Principal.Add(new XElement("Ventilation_Pena_Cep", Math.Round(sortie_Sensibilite_Batiment.Ventilation_Pena_Cep, 1)));
            // Classe_Varia_Spa and Reseau_Distrib are written for Chaud then for Froid,
            // interleaved as class, network, class, network.
            xml_Elemnet_Principal.Add(new XElement("Classe_Varia_Spa_Chaud_Cep", Math.Round(sortie_Sensibilite_Batiment.Classe_Varia_Spa_Chaud_Cep, 1)));
            xml_Elemnet_Principal.Add(new XElement("Reseau_Distrib_Chauff_Cep", Math.Round(sortie_Sensibilite_Batiment.Reseau_Distrib_Chauff_Cep, 1)));
            xml_Elemnet_Principal.Add(new XElement("Classe_Varia_Spa_Froid_Cep", Math.Round(sortie_Sensibilite_Batiment.Classe_Varia_Spa_Froid_Cep, 1)));
            xml_Elemnet_Principal.Add(new XElement("Reseau_Distrib_Froid_Cep", Math.Round(sortie_Sensibilite_Batiment.Reseau_Distrib_Froid_Cep, 1)));
            xml_Elemnet_Principal.Add(new XElement("Eclairage_Locaux_Cep", Math.Round(sortie_Sensibilite_Batiment.Eclairage_Locaux_Cep, 1)));
            xml_Elemnet_Principal.Add(new XElement("ECS_Perte_UAs_Cep", Math.Round(sortie_Sensibilite_Batiment.ECS_Perte_UAs_Cep, 1)));
            xml_Elemnet_Principal.Add(new XElement("Reseau_ECS_Cep", Math.Round(sortie_Sensibilite_Batiment.Reseau_ECS_Cep, 1)));
            // Surf_Capteur_Sol follows the same Aug-then-Dim order as the Apport entries.
            xml_Elemnet_Principal.Add(new XElement("Surf_Capteur_Sol_Aug_Cep", Math.Round(sortie_Sensibilite_Batiment.Surf_Capteur_Sol_Aug_Cep, 1)));
            xml_Elemnet_Principal.Add(new XElement("Surf_Capteur_Sol_Dim_Cep", Math.Round(sortie_Sensibilite_Batiment.Surf_Capteur_Sol_Dim_Cep, 1)));
            // Each scenario writes a total followed by six components with the suffixes _Ch, _Fr,
            // _ECS, _Ecl, _AuxS and _AuxV.
            xml_Elemnet_Principal.Add(new XElement("Scenario_Pessimiste_Cep", Math.Round(sortie_Sensibilite_Batiment.Scenario_Pessimiste_Cep, 1)));
            xml_Elemnet_Principal.Add(new XElement("Scenario_Pessimiste_Cep_Ch", Math.Round(sortie_Sensibilite_Batiment.Scenario_Pessimiste_Cep_Ch, 1)));
            xml_Elemnet_Principal.Add(new XElement("Scenario_Pessimiste_Cep_Fr", Math.Round(sortie_Sensibilite_Batiment.Scenario_Pessimiste_Cep_Fr, 1)));
            xml_Elemnet_Principal.Add(new XElement("Scenario_Pessimiste_Cep_ECS", Math.Round(sortie_Sensibilite_Batiment.Scenario_Pessimiste_Cep_ECS, 1)));
            xml_Elemnet_Principal.Add(new XElement("Scenario_Pessimiste_Cep_Ecl", Math.Round(sortie_Sensibilite_Batiment.Scenario_Pessimiste_Cep_Ecl, 1)));
            xml_Elemnet_Principal.Add(new XElement("Scenario_Pessimiste_Cep_AuxS", Math.Round(sortie_Sensibilite_Batiment.Scenario_Pessimiste_Cep_AuxS, 1)));
            xml_Elemnet_Principal.Add(new XElement("Scenario_Pessimiste_Cep_AuxV", Math.Round(sortie_Sensibilite_Batiment.Scenario_Pessimiste_Cep_AuxV, 1)));
            // Scenario_Optimiste repeats the same seven names as Scenario_Pessimiste, in the same
            // order.
            xml_Elemnet_Principal.Add(new XElement("Scenario_Optimiste_Cep", Math.Round(sortie_Sensibilite_Batiment.Scenario_Optimiste_Cep, 1)));
            xml_Elemnet_Principal.Add(new XElement("Scenario_Optimiste_Cep_Ch", Math.Round(sortie_Sensibilite_Batiment.Scenario_Optimiste_Cep_Ch, 1)));
            xml_Elemnet_Principal.Add(new XElement("Scenario_Optimiste_Cep_Fr", Math.Round(sortie_Sensibilite_Batiment.Scenario_Optimiste_Cep_Fr, 1)));
            xml_Elemnet_Principal.Add(new XElement("Scenario_Optimiste_Cep_ECS", Math.Round(sortie_Sensibilite_Batiment.Scenario_Optimiste_Cep_ECS, 1)));
            xml_Elemnet_Principal.Add(new XElement("Scenario_Optimiste_Cep_Ecl", Math.Round(sortie_Sensibilite_Batiment.Scenario_Optimiste_Cep_Ecl, 1)));
            xml_Elemnet_Principal.Add(new XElement("Scenario_Optimiste_Cep_AuxS", Math.Round(sortie_Sensibilite_Batiment.Scenario_Optimiste_Cep_AuxS, 1)));
            xml_Elemnet_Principal.Add(new XElement("Scenario_Optimiste_Cep_AuxV", Math.Round(sortie_Sensibilite_Batiment.Scenario_Optimiste_Cep_AuxV, 1)));
            // The closing Ss_Apports entries go back to Bbio, split by _Ch, _Fr and _Ecl, once
            // without Lum in the name and once with it.
            xml_Elemnet_Principal.Add(new XElement("Ss_Apports_Sol_Bbio_Ch", Math.Round(sortie_Sensibilite_Batiment.Ss_Apports_Sol_Bbio_Ch, 1)));
            xml_Elemnet_Principal.Add(new XElement("Ss_Apports_Sol_Bbio_Fr", Math.Round(sortie_Sensibilite_Batiment.Ss_Apports_Sol_Bbio_Fr, 1)));
            xml_Elemnet_Principal.Add(new XElement("Ss_Apports_Sol_Bbio_Ecl", Math.Round(sortie_Sensibilite_Batiment.Ss_Apports_Sol_Bbio_Ecl, 1)));
            xml_Elemnet_Principal.Add(new XElement("Ss_Apports_Sol_Lum_Bbio_Ch", Math.Round(sortie_Sensibilite_Batiment.Ss_Apports_Sol_Lum_Bbio_Ch, 1)));
            xml_Elemnet_Principal.Add(new XElement("Ss_Apports_Sol_Lum_Bbio_Fr", Math.Round(sortie_Sensibilite_Batiment.Ss_Apports_Sol_Lum_Bbio_Fr, 1)));
            // Because of the one-decimal rounding, a value such as 0.04 is written as 0, so small
            // results can show up as zero.
            xml_Elemnet_Principal.Add(new XElement("Ss_Apports_Sol_Lum_Bbio_Ecl", Math.Round(sortie_Sensibilite_Batiment.Ss_Apports_Sol_Lum_Bbio_Ecl, 1)));

            //Sortie_Sensibilite_Zone_Collection
            XElement sortie_Sensibilite_Zone_Collection = new XElement("Sortie_Sensibilite_Zone_Collection");

            //Data_Sortie_Sensibilite_Zone_Collection
            foreach (RT_Data_Sortie_Sensibilite_Zone sortie_Sensibilite_Zone
                in sortie_Sensibilite_Batiment.Data_Sortie_Sensibilite_Zone_Collection)
            {
                // Each zone gets a new Service_Sortie_Sensibilite_Zone, which also writes
                // "Zone_<Index>" onto an unnamed zone record and nests that zone's groups.
                sortie_Sensibilite_Zone_Collection.Add(new Service_Sortie_Sensibilite_Zone().CreeXMLElementAPartirDe(sortie_Sensibilite_Zone));
            }
            // The wrapper is appended after all 58 values, so it comes last among the children; a
            // building with an empty zone list still gets an empty wrapper.
            xml_Elemnet_Principal.Add(sortie_Sensibilite_Zone_Collection);

            // Service_Sortie_Projet appends this element to its sensitivity wrapper.
            return xml_Elemnet_Principal;
        }
    }
}
