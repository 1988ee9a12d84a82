using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Linq;
using RT2012.Entree.Dis;
using RT2012.Typologie;
using RT2012.Entree.Eex;
using COMETH.Data;
using COMETH.Moteur;

using RT2012.Extensions;
using COMETH;

namespace RT2012.Prepro_RT2012
{
    static partial class Prepro_RT
    {
        /// <summary>
        /// Converti des données de distribution CTA chaud issue des entrées RT vers des données de distribution CTA chaud COMETH
        /// </summary>
        /// <param name="aData_Gestion_Regulation_Distribution_CTA"></param>
        internal static COMETH_Data_Distribution_CTA_Chaud Convert_Data_Dist_CTA_Chaud(RT_Data_Distribution_CTA_Chaud aData_Gestion_Regulation_Distribution_CTA)
        {

            // This conversion applies no sensitivity override. The coefficients are always passed
            // as entered.
            return new COMETH_Data_Distribution_CTA_Chaud()
            {
                Index = aData_Gestion_Regulation_Distribution_CTA.Index,
                Lvc = aData_Gestion_Regulation_Distribution_CTA.Lvc,
                Lhvc = aData_Gestion_Regulation_Distribution_CTA.Lhvc,
                Id_Et = aData_Gestion_Regulation_Distribution_CTA.Id_Et,
                Type_2nd = aData_Gestion_Regulation_Distribution_CTA.Type_2nd,
                Pcirculateur = aData_Gestion_Regulation_Distribution_CTA.Pcirculateur_Ch,
                Umoyen_Vc = aData_Gestion_Regulation_Distribution_CTA.Umoyen_Vc_Ch,
                Umoyen_Hvc = aData_Gestion_Regulation_Distribution_CTA.Umoyen_Hvc_Ch,
                Pcirc_Vc = 0.5, // 50% de la puissance des circulateurs est perdue dans le local chauffé de façon permanente
                Gestion_Regulation_CTA_Chaud = Convert_Data_Gestion_Regulation_CTA_Chaud(aData_Gestion_Regulation_Distribution_CTA)
            };
        }

        /// <summary>
        /// Calcul la température maximale de l'eau chaude entrée CTA d'une collection de réseaux de distribution CTA chaud
        /// </summary>
        /// <param name="aDist_CTA_Chaud_Collection">collection de distribution CTA chaud</param>
        internal static double Calcul_Theta_Max_Distribution_CTA_Ch(COMETH_Data_Distribution_CTA_Chaud_Collection aDist_CTA_Chaud_Collection)
        {
            int i = 0;
            double Theta_Max = 0.0;

            double[] Temp_Entree_CTA = new double[aDist_CTA_Chaud_Collection.Count];
            foreach (COMETH_Data_Distribution_CTA_Chaud aDist_Cta in aDist_CTA_Chaud_Collection)
            {
                // on calcul la température d'entrée CTA
                Temp_Entree_CTA[i] = Math.Max(aDist_Cta.IGestion_Regulation_CTA_Chaud.Theta_Dep_Dim, aDist_Cta.IGestion_Regulation_CTA_Chaud.Theta_Ret_Dim + aDist_Cta.IGestion_Regulation_CTA_Chaud.Delta_Theta_Em_Dim);
                i++;
            }

            // The seed of -273.0 lies below any physical water temperature, so the first network
            // always replaces it. An empty collection therefore returns -273.0 rather than
            // throwing.
            Theta_Max = -273.0;
            for (int j = 0; j < Temp_Entree_CTA.Length; j++)
            {
                Theta_Max = Math.Max(Theta_Max, Temp_Entree_CTA[j]);
            }
            return Theta_Max;
        }
        /// <summary>
        /// Converti des données de distribution CTA froid issue des entrées RT vers des données de distribution CTA froid COMETH
        /// </summary>
        /// <param name="aData_Gestion_Regulation_Distribution_CTA"></param>
        internal static COMETH_Data_Distribution_CTA_Froid Convert_Data_Dist_CTA_Froid(RT_Data_Distribution_CTA_Froid aData_Gestion_Regulation_Distribution_CTA)
        {

            // As with hot air-handling networks, this conversion applies no sensitivity override.
            return new COMETH_Data_Distribution_CTA_Froid()
            {
                Index = aData_Gestion_Regulation_Distribution_CTA.Index,
                Lvc = aData_Gestion_Regulation_Distribution_CTA.Lvc,
                Lhvc = aData_Gestion_Regulation_Distribution_CTA.Lhvc,
                Id_Et = aData_Gestion_Regulation_Distribution_CTA.Id_Et,
                Type_2nd = aData_Gestion_Regulation_Distribution_CTA.Type_2nd,
                Pcirculateur = aData_Gestion_Regulation_Distribution_CTA.Pcirculateur_Fr,
                Umoyen_Vc = aData_Gestion_Regulation_Distribution_CTA.Umoyen_Vc_Fr,
                Umoyen_Hvc = aData_Gestion_Regulation_Distribution_CTA.Umoyen_Hvc_Fr,
                Pcirc_Vc = 0.5, // 50% de la puissance des circulateurs est perdue dans le local chauffé de façon permanente
                Gestion_Regulation_CTA_Froid = Convert_Data_Gestion_Regulation_CTA_Froid(aData_Gestion_Regulation_Distribution_CTA)
            };
        }

        /// <summary>
        /// Calcul la température minimale de l'eau froide entrée CTA d'une collection de réseaux de distribution CTA froid
        /// </summary>
        /// <param name="aDist_CTA_Froid_Collection">collection de distribution CTA froid</param>
        internal static double Calcul_Theta_Max_Distribution_CTA_Fr(COMETH_Data_Distribution_CTA_Froid_Collection aDist_CTA_Froid_Collection)
        {
            int i = 0;
            double Theta_Min = 0.0;

            double[] Temp_Entree_CTA = new double[aDist_CTA_Froid_Collection.Count];
            foreach (COMETH_Data_Distribution_CTA_Froid aDist_Cta in aDist_CTA_Froid_Collection)
            {
                // on calcul la température d'entrée CTA
                Temp_Entree_CTA[i] = Math.Min(aDist_Cta.IGestion_Regulation_CTA_Froid.Theta_Dep_Dim, aDist_Cta.IGestion_Regulation_CTA_Froid.Theta_Ret_Dim + aDist_Cta.IGestion_Regulation_CTA_Froid.Delta_Theta_Em_Dim);
                i++;
            }

            // Seeding with the first element means an empty collection throws
            // IndexOutOfRangeException here. This differs from the hot variant, which falls back
            // to -273.0.
            Theta_Min = Temp_Entree_CTA[0];
            for (int j = 0; j < Temp_Entree_CTA.Length; j++)
            {
                Theta_Min = Math.Min(Theta_Min, Temp_Entree_CTA[j]);
            }
            return Theta_Min;
        }

        /// <summary>
        /// Converti des données de distribution secondaire chaud (groupe) issue des entrées RT vers des données de distribution secondaire chaud (groupe) COMETH
        /// </summary>
        /// <param name="aData_Gestion_Regulation_Distribution">Données de distribution issue des entrées RT</param>
        internal static COMETH_Data_Distribution_Groupe_Chaud Convert_Data(RT_Data_Distribution_Groupe_Chaud aData_Gestion_Regulation_Distribution, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // The nominal flow is only checked for hydraulic networks. Other secondary types may
            // carry zero or negative flow without error.
            if (aData_Gestion_Regulation_Distribution.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
            {
                if (aData_Gestion_Regulation_Distribution.Qnom_Ch <= 0)
                {
                    throw new RT_Data_Exception("Réseau de distribution d'eau de chauffage du groupe: le débit nominal d'eau chaude Qnom_ch (m3/h) a été saisi nul ou négatif.");
                }
            }

            COMETH_Data_Distribution_Groupe_Chaud data_Dist_Secondaire_Chaud = new COMETH_Data_Distribution_Groupe_Chaud();
            data_Dist_Secondaire_Chaud.Index = aData_Gestion_Regulation_Distribution.Index;
            data_Dist_Secondaire_Chaud.Lvc = aData_Gestion_Regulation_Distribution.Lvc;
            data_Dist_Secondaire_Chaud.Lhvc = aData_Gestion_Regulation_Distribution.Lhvc;
            data_Dist_Secondaire_Chaud.Id_Et = aData_Gestion_Regulation_Distribution.Id_Et;
            data_Dist_Secondaire_Chaud.Type_2nd = aData_Gestion_Regulation_Distribution.Type_2nd;
            data_Dist_Secondaire_Chaud.Pcirculateur = aData_Gestion_Regulation_Distribution.Pcirculateur_Ch;

            // EN CAS d'étude de sensibilité:
            // On remplace les pertes jalonnées saisies par l'utilisateur (si il y en a) par ceux contenus dans le fichier des valeurs moyennes issus des études statistiques
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Reseau_Distrib_Chauff)
            {
                data_Dist_Secondaire_Chaud.Umoyen_Vc = 0.0;
                data_Dist_Secondaire_Chaud.Umoyen_Hvc = 0.0;
            }
            else
            {
                data_Dist_Secondaire_Chaud.Umoyen_Vc = aData_Gestion_Regulation_Distribution.Umoyen_Vc_Ch;
                data_Dist_Secondaire_Chaud.Umoyen_Hvc = aData_Gestion_Regulation_Distribution.Umoyen_Hvc_Ch;
            }

            // Half of the pump power is counted as a permanent gain to the heated space. The same
            // fraction is used for every group and air-handling network.
            data_Dist_Secondaire_Chaud.Pcirc_Vc = 0.5; // 50% de la puissance des circulateurs est perdue dans le local chauffé de façon permanente; on prend la même hypothèse pour le froid
            data_Dist_Secondaire_Chaud.Gestion_Regulation_Chaud = Convert_Data_Gestion_Regulation_Chaud(aData_Gestion_Regulation_Distribution);

            return data_Dist_Secondaire_Chaud;
        }

        /// <summary>
        /// Calcul et retourne la température maximale de l'eau chaude à l'entrée groupe d'une collection de réseaux de distribution secondaire chaud
        /// </summary>
        /// <param name="aDist_Second_Chaud_Collection">Collection de réseau de distribution secondaire chauffage(Groupe)</param>
        internal static double Calcul_Theta_Max_Distribution_Secondaire_Ch(System.Collections.Generic.List<RT2012.Extensions.Distribution_Groupe_Chaud.NORBEMEX_Data_Distribution_Groupe_Chaud> aDist_Second_Chaud_Collection)
        {
            int i = 0;
            double Theta_Max = 0.0;

            double[] Temp_Entree_Groupe = new double[aDist_Second_Chaud_Collection.Count];
            // Each item in the list is cast to the concrete group class. An item of another class
            // implementing the interface throws InvalidCastException.
            foreach (COMETH.COMETH_Data_Distribution_Groupe_Chaud aDist_Gr_Ch in aDist_Second_Chaud_Collection)
            {
                // on calcul la température d'entrée groupe
                Temp_Entree_Groupe[i] = Math.Max(aDist_Gr_Ch.Gestion_Regulation_Chaud.Theta_Dep_Dim
                    , aDist_Gr_Ch.Gestion_Regulation_Chaud.Theta_Ret_Dim + aDist_Gr_Ch.Gestion_Regulation_Chaud.Delta_Theta_Em_Dim);
                i++;
            }

            // As in the air-handling case, an empty list returns -273.0. The intergroup maximum
            // relies on this because it calls this method for each network's group collection.
            Theta_Max = -273.0;
            for (int j = 0; j < Temp_Entree_Groupe.Length; j++)
            {
                Theta_Max = Math.Max(Theta_Max, Temp_Entree_Groupe[j]);
            }
            return Theta_Max;
        }

        /// <summary>
        /// Converti des données de distribution ECS issue des entrées RT vers des données de distribution ECS COMETH
        /// </summary>
        /// <param name="a_RT_Data_Dist_Second_ECS"></param>
        /// <param name="aUsage"></param>
        /// <param name="agr_em_e"></param>
        internal static COMETH_Data_Distribution_Groupe_ECS Convert_Data(RT_Data_Distribution_Groupe_ECS a_RT_Data_Dist_Second_ECS, RT_Usage aUsage, double agr_em_e, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Distribution_Groupe_ECS a_Second_Data_Distribution_Groupe_ECS = new COMETH_Data_Distribution_Groupe_ECS();

            a_Second_Data_Distribution_Groupe_ECS.Index = a_RT_Data_Dist_Second_ECS.Index;

            Fabrique_Typologie a_Fact_Typ = new Fabrique_Typologie();
            COMETH.Typologie.Typologie_Base a_Typologie = a_Fact_Typ.Create(aUsage);
            // The typology is built by the engine's factory and read through the RT type. Going
            // through object is what lets the cast between the two hierarchies compile. It throws
            // if the created instance is not an RT typology.
            a_Second_Data_Distribution_Groupe_ECS.nb_bouc = ((RT2012.Typologie.Typologie_Base)(object)a_Typologie).Get_Nb_Bouchon();
            a_Typologie = null;

            //---Chapelet---------
            if (a_RT_Data_Dist_Second_ECS.delta_lvc == E_Valeur_Defaut_Distribution_Secondaire.Valeur_Par_Defaut)
            {
                if (aUsage == RT_Usage.Enseignement || aUsage == RT_Usage.Hotellerie)
                {
                    a_Second_Data_Distribution_Groupe_ECS.l_vc_2nd_e = (6 * agr_em_e / (0.8 * 100));
                }
                else
                {
                    a_Second_Data_Distribution_Groupe_ECS.l_vc_2nd_e = (0.05 * agr_em_e);
                }
            }
            else
            {
                a_Second_Data_Distribution_Groupe_ECS.l_vc_2nd_e = a_RT_Data_Dist_Second_ECS.l_vc_2nd_e;
            }
            //--------------------

            a_Second_Data_Distribution_Groupe_ECS.Id_Et = a_RT_Data_Dist_Second_ECS.Id_Et;
            // The diameter is entered in millimetres, so 20 mm becomes 0.02 m.
            a_Second_Data_Distribution_Groupe_ECS.d_int_2nd_e = a_RT_Data_Dist_Second_ECS.d_int_2nd_e / 1000.0;  //conversion en m
            a_Second_Data_Distribution_Groupe_ECS.l_hvc_2nd_e = a_RT_Data_Dist_Second_ECS.l_hvc_2nd_e;
            a_Second_Data_Distribution_Groupe_ECS.nb_dist_2nd_e = a_RT_Data_Dist_Second_ECS.nb_dist_2nd_e;
            a_Second_Data_Distribution_Groupe_ECS.Id_Ballon = a_RT_Data_Dist_Second_ECS.Id_Ballon;
            a_Second_Data_Distribution_Groupe_ECS.theta_2nd_e = a_RT_Data_Dist_Second_ECS.theta_2nd_e;

            // EN CAS d'étude de sensibilité:
            // On passe à zéro les longueurs (vc + hvc) pour le réseau de distribution ECS-chauffage, et de même pour le réseau de distribution ECS-froid,
            // Ceci afin de pas comptabilisé les pertes du réseau de distribution ECS en cas d'étude de sensibilité.
            // Par contre, les pertes du réseau primaire ECS sont quant à elles bien comptabilisée.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Reseau_ECS)
            {
                a_Second_Data_Distribution_Groupe_ECS.l_vc_2nd_e = 0.0;
                a_Second_Data_Distribution_Groupe_ECS.l_hvc_2nd_e = 0.0;
            }

            // The check is made after the object is built, so invalid input discards it. Exactly
            // 40 °C passes, and only values below 40 °C are rejected.
            if (a_RT_Data_Dist_Second_ECS.theta_2nd_e < 40.0)
            {
                throw new RT_Data_Exception("Theta_2nd_e doit être supérieur à Theta_ec=40°C", a_RT_Data_Dist_Second_ECS);
            }

            return a_Second_Data_Distribution_Groupe_ECS;
        }

        /// <summary>
        /// Converti des données de distribution secondaire froid (groupe) issue des entrées RT vers des données de distribution secondaire froid (groupe) COMETH
        /// </summary>
        /// <param name="aData_Gestion_Regulation_Distribution"></param>
        internal static COMETH_Data_Distribution_Groupe_Froid Convert_Data(RT_Data_Distribution_Groupe_Froid aData_Gestion_Regulation_Distribution, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // This is the cooling twin of the heating flow check and applies only to hydraulic
            // networks.
            if (aData_Gestion_Regulation_Distribution.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
            {
                if (aData_Gestion_Regulation_Distribution.Qnom_Fr <= 0)
                {
                    throw new RT_Data_Exception("Réseau de distribution d'eau de refroidissement du groupe: le débit nominal d'eau froide Qnom_fr (m3/h) a été saisi nul ou négatif.");
                }
            }

            COMETH_Data_Distribution_Groupe_Froid data_Dist_Secondaire_Froid = new COMETH_Data_Distribution_Groupe_Froid();
            data_Dist_Secondaire_Froid.Index = aData_Gestion_Regulation_Distribution.Index;
            data_Dist_Secondaire_Froid.Lvc = aData_Gestion_Regulation_Distribution.Lvc;
            data_Dist_Secondaire_Froid.Lhvc = aData_Gestion_Regulation_Distribution.Lhvc;
            data_Dist_Secondaire_Froid.Id_Et = aData_Gestion_Regulation_Distribution.Id_Et;
            data_Dist_Secondaire_Froid.Type_2nd = aData_Gestion_Regulation_Distribution.Type_2nd;
            data_Dist_Secondaire_Froid.Pcirculateur = aData_Gestion_Regulation_Distribution.Pcirculateur_Fr;


            // EN CAS d'étude de sensibilité:
            // On remplace les pertes jalonnées saisies par l'utilisateur (si il y en a) par ceux contenus dans le fichier des valeurs moyennes issus des études statistiques
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Reseau_Distrib_Froid)
            {
                data_Dist_Secondaire_Froid.Umoyen_Vc = 0.0;
                data_Dist_Secondaire_Froid.Umoyen_Hvc = 0.0;
            }
            else
            {
                data_Dist_Secondaire_Froid.Umoyen_Vc = aData_Gestion_Regulation_Distribution.Umoyen_Vc_Fr;
                data_Dist_Secondaire_Froid.Umoyen_Hvc = aData_Gestion_Regulation_Distribution.Umoyen_Hvc_Fr;
            }

            data_Dist_Secondaire_Froid.Pcirc_Vc = 0.5; // 50% de la puissance des circulateurs est perdue dans le local chauffé de façon permanente; on prend la même hypothèse pour le froid
            data_Dist_Secondaire_Froid.Gestion_Regulation_Froid = Convert_Data_Gestion_Regulation_Froid(aData_Gestion_Regulation_Distribution);
            data_Dist_Secondaire_Froid.Index = aData_Gestion_Regulation_Distribution.Index;

            return data_Dist_Secondaire_Froid;
        }

        /// <summary>
        /// Calcul et retourne la température minimale de l'eau froide à l'entrée groupe d'une collection de réseaux de distribution secondaire froid
        /// </summary>
        /// <param name="aDist_Second_Froid_Collection">Collection de réseau de distribution secondaire refroidissement(Groupe)</param>
        internal static double Calcul_Theta_Max_Distribution_Secondaire_Fr(COMETH_Data_Distribution_Groupe_Froid_Collection aDist_Second_Froid_Collection)
        {
            int i = 0;
            double Theta_Min = 0.0;

            double[] Temp_Entree_Groupe = new double[aDist_Second_Froid_Collection.Count];
            // Only the per-network minimum is kept. An empty collection returns double.MaxValue,
            // which the intergroup minimum then ignores.
            foreach (COMETH_Data_Distribution_Groupe_Froid aDist_Gr_Fr in aDist_Second_Froid_Collection)
            {
                // on calcul la température d'entrée groupe
                Temp_Entree_Groupe[i] = Math.Min(aDist_Gr_Fr.IGestion_Regulation_Froid.Theta_Dep_Dim, aDist_Gr_Fr.IGestion_Regulation_Froid.Theta_Ret_Dim + aDist_Gr_Fr.IGestion_Regulation_Froid.Delta_Theta_Em_Dim);
                i++;
            }

            Theta_Min = double.MaxValue;
            for (int j = 0; j < Temp_Entree_Groupe.Length; j++)
            {
                Theta_Min = Math.Min(Theta_Min, Temp_Entree_Groupe[j]);
            }
            return Theta_Min;
        }

        /// <summary>
        /// Converti des données de distribution primaire chaud (intergroupe) issue des entrées RT vers des données de distribution primaire chaud (intergroupe) COMETH
        /// </summary>
        /// <param name="aData_Gestion_Regulation_Distribution">Données de distribution issue des entrées RT</param>
        internal static COMETH_Data_Distribution_Intergroupe_Chaud Convert_Data(RT_Data_Distribution_Intergroupe_Chaud aData_Gestion_Regulation_Distribution, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Distribution_Intergroupe_Chaud data_Dist_Primaire_Chaud = new COMETH_Data_Distribution_Intergroupe_Chaud();

            data_Dist_Primaire_Chaud.Index = aData_Gestion_Regulation_Distribution.Index;

            // Si le type du réseau de distribution primaire est différent du type du réseau "secondaire", on annule les longueurs 
            // du réseau de distribution primaire en passant le type à "secondaire", ce qui revient à n'avoir qu'une seule distribution (dans le cas, par exemple, où l'on "groupe"
            // chaque MTGe (s'il s'agit de groupes virtuels) avec les autres)
            if (aData_Gestion_Regulation_Distribution.Type_Prim == Extensions.Enums.RT_Type_Prim.Reseau_Inter_Prim)
            {
                data_Dist_Primaire_Chaud.Type_Prim = Extensions.Enums.RT_Type_2nd.Reseau_Secondaire;
                data_Dist_Primaire_Chaud.Lvc_Prim = 0.0;
                data_Dist_Primaire_Chaud.Lhvc_Prim = 0.0;
                data_Dist_Primaire_Chaud.Pcirc_Prim = 0.0;

                data_Dist_Primaire_Chaud.Umoyen_Vc_Prim = 0.0;
                data_Dist_Primaire_Chaud.Umoyen_Hvc_Prim = 0.0;
            }
            else
            {
                data_Dist_Primaire_Chaud.Type_Prim = aData_Gestion_Regulation_Distribution.Type_Prim;
                data_Dist_Primaire_Chaud.Lvc_Prim = aData_Gestion_Regulation_Distribution.Lvc_Prim;
                data_Dist_Primaire_Chaud.Lhvc_Prim = aData_Gestion_Regulation_Distribution.Lhvc_Prim;
                data_Dist_Primaire_Chaud.Pcirc_Prim = aData_Gestion_Regulation_Distribution.Pcirc_Prim_Ch;

                // EN CAS d'étude de sensibilité:
                // On remplace les pertes jalonnées saisies par l'utilisateur (si il y en a) par ceux contenus dans le fichier des valeurs moyennes issus des études statistiques
                if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Reseau_Distrib_Chauff)
                {
                    data_Dist_Primaire_Chaud.Umoyen_Vc_Prim = 0.0;
                    data_Dist_Primaire_Chaud.Umoyen_Hvc_Prim = 0.0;
                }
                else
                {
                    data_Dist_Primaire_Chaud.Umoyen_Vc_Prim = aData_Gestion_Regulation_Distribution.Umoyen_Vc_Prim_Ch;
                    data_Dist_Primaire_Chaud.Umoyen_Hvc_Prim = aData_Gestion_Regulation_Distribution.Umoyen_Hvc_Prim_Ch;
                }
            }

            data_Dist_Primaire_Chaud.Fonction_Prim = COMETH.Moteur.Dis.Gestion_Regulation_Distribution_Intergroupe.E_Fonction_Prim.Reseau_Intergroupe_Chaud;
            // Unlike group and air-handling networks, no pump power of a primary network is
            // counted as a gain to the heated space.
            data_Dist_Primaire_Chaud.Pcirc_Vc = 0.0;
            data_Dist_Primaire_Chaud.Id_Et = aData_Gestion_Regulation_Distribution.Id_Et;
            // The regulation block is converted from the same RT input.
            // Calcul_Theta_Max_Distribution_Primaire_Ch later reads its group collection from it.
            data_Dist_Primaire_Chaud.Ges_Reg_Primaire_Chaud = Convert_Data_Gestion_Regulation_Chaud(aData_Gestion_Regulation_Distribution);

            return data_Dist_Primaire_Chaud;
        }

        /// <summary>
        /// Calcul et retourne la température maximale de l'eau chaude à l'entrée intergroupe d'une collection de réseaux de distribution primaire chaud
        /// </summary>
        /// <param name="aDistPrimaire_Chaud_Collection">Collection de réseau de distribution primaire chauffage(intergroupe)</param>
        internal static double Calcul_Theta_Max_Distribution_Primaire_Ch(COMETH_Data_Distribution_Intergroupe_Chaud_Collection aDistPrimaire_Chaud_Collection)
        {
            int i = 0;
            double Theta_Max = 0.0;

            double[] Temp_Entree_Interupe_Chaud = new double[aDistPrimaire_Chaud_Collection.Count];
            foreach (RT2012.Extensions.Distribution_Intergroupe_Chaud.NORBEMEX_Data_Distribution_Intergroupe_Chaud aDist_Interg_Ch in aDistPrimaire_Chaud_Collection)
            {

                // on calcul la température la plus élevée d'entrée du réseau à sa sortie qui est la plus élevée dans le groupe = température d'entrée intergroupe
                Temp_Entree_Interupe_Chaud[i] = Calcul_Theta_Max_Distribution_Secondaire_Ch(aDist_Interg_Ch.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection);

                i++;
            }

            // The outer collection must hold at least one primary network, otherwise indexing [0]
            // throws.
            Theta_Max = Temp_Entree_Interupe_Chaud[0];
            for (int j = 0; j < Temp_Entree_Interupe_Chaud.Length; j++)
            {
                Theta_Max = Math.Max(Theta_Max, Temp_Entree_Interupe_Chaud[j]);
            }
            return Theta_Max;
        }

        /// <summary>
        /// Converti des données de distribution primaire ECS (intergroupe) issue des entrées RT vers des données de distribution primaire ECS (intergroupe) COMETH
        /// </summary>
        /// <param name="a_RT_Data_Dist_Primaire_ECS"></param>
        internal static COMETH_Data_Distribution_Intergroupe_ECS Convert_Data(RT_Data_Distribution_Intergroupe_ECS a_RT_Data_Dist_Primaire_ECS, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Distribution_Intergroupe_ECS a_Primaire_Data_Distribution_Intergroupe_ECS = new COMETH_Data_Distribution_Intergroupe_ECS();

            a_Primaire_Data_Distribution_Intergroupe_ECS.Index = a_RT_Data_Dist_Primaire_ECS.Index;

            a_Primaire_Data_Distribution_Intergroupe_ECS.l_vc_prim_bcl_e = a_RT_Data_Dist_Primaire_ECS.l_vc_prim_bcl_e;
            a_Primaire_Data_Distribution_Intergroupe_ECS.l_hvc_prim_bcl_e = a_RT_Data_Dist_Primaire_ECS.l_hvc_prim_bcl_e;
            a_Primaire_Data_Distribution_Intergroupe_ECS.l_vc_prim_trac_e = a_RT_Data_Dist_Primaire_ECS.l_vc_prim_trac_e;
            a_Primaire_Data_Distribution_Intergroupe_ECS.l_hvc_prim_trac_e = a_RT_Data_Dist_Primaire_ECS.l_hvc_prim_trac_e;

            // EN CAS d'étude de sensibilité:
            // On remplace les pertes jalonnées saisies par l'utilisateur (si il y en a) par ceux contenus dans le fichier des valeurs moyennes issus des études statistiques
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Reseau_ECS)
            {
                a_Primaire_Data_Distribution_Intergroupe_ECS.u_prim_e = 0.0;
            }
            else
            {
                a_Primaire_Data_Distribution_Intergroupe_ECS.u_prim_e = a_RT_Data_Dist_Primaire_ECS.u_prim_e;
            }

            a_Primaire_Data_Distribution_Intergroupe_ECS.Id_Et = a_RT_Data_Dist_Primaire_ECS.Id_Et;
            // Enum inputs are handed to the engine as their integer values, so their numbering
            // must stay aligned with the engine.
            a_Primaire_Data_Distribution_Intergroupe_ECS.is_rechauf_prim_e = (int)a_RT_Data_Dist_Primaire_ECS.Is_Rechauf_Bcl_e;
            a_Primaire_Data_Distribution_Intergroupe_ECS.type_reseau_primaire_e = (int)a_RT_Data_Dist_Primaire_ECS.Type_Reseau_Intergroupe_ECS;
            a_Primaire_Data_Distribution_Intergroupe_ECS.type_gest_circ_prim_e = (int)a_RT_Data_Dist_Primaire_ECS.type_gest_circ_e;
            a_Primaire_Data_Distribution_Intergroupe_ECS.p_circ_prim_e = a_RT_Data_Dist_Primaire_ECS.p_circ_prim_e;

            return a_Primaire_Data_Distribution_Intergroupe_ECS;
        }

        /// <summary>
        /// Converti des données de distribution primaire froid (intergroupe) issue des entrées RT vers des données de distribution primaire froid (intergroupe) COMETH
        /// </summary>
        /// <param name="aData_Gestion_Regulation_Distribution"></param>
        internal static COMETH_Data_Distribution_Intergroupe_Froid Convert_Data(RT_Data_Distribution_Intergroupe_Froid aData_Gestion_Regulation_Distribution, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            COMETH_Data_Distribution_Intergroupe_Froid data_Dist_Primaire_Froid = new COMETH_Data_Distribution_Intergroupe_Froid();

            data_Dist_Primaire_Froid.Index = aData_Gestion_Regulation_Distribution.Index;


            // Si le type du réseau de distribution primaire est différent du type du réseau "secondaire", on annule les longeurs 
            // du réseau de distribution primaire et on passe le type à "secondaire", ce qui revient à n'avoir qu'une seule distribution (dans le cas, par exemple, où l'on "groupe"
            // chaque MTGe (s'il s'agit de groupes virtuels) avec les autres)
            if (aData_Gestion_Regulation_Distribution.Type_Prim == Extensions.Enums.RT_Type_Prim.Reseau_Inter_Prim)
            {
                data_Dist_Primaire_Froid.Type_Prim = Extensions.Enums.RT_Type_2nd.Reseau_Secondaire;
                data_Dist_Primaire_Froid.Lvc_Prim = 0.0;
                data_Dist_Primaire_Froid.Lhvc_Prim = 0.0;
                data_Dist_Primaire_Froid.Pcirc_Prim = 0.0;
                data_Dist_Primaire_Froid.Umoyen_Vc_Prim = 0.0;
                data_Dist_Primaire_Froid.Umoyen_Hvc_Prim = 0.0;
            }
            else
            {
                data_Dist_Primaire_Froid.Type_Prim = aData_Gestion_Regulation_Distribution.Type_Prim;
                data_Dist_Primaire_Froid.Lvc_Prim = aData_Gestion_Regulation_Distribution.Lvc_Prim;
                data_Dist_Primaire_Froid.Lhvc_Prim = aData_Gestion_Regulation_Distribution.Lhvc_Prim;
                data_Dist_Primaire_Froid.Pcirc_Prim = aData_Gestion_Regulation_Distribution.Pcirc_Prim_Fr;

                // EN CAS d'étude de sensibilité:
                // On remplace les pertes jalonnées saisies par l'utilisateur (si il y en a) par ceux contenus dans le fichier des valeurs moyennes issus des études statistiques
                if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Reseau_Distrib_Froid)
                {
                    data_Dist_Primaire_Froid.Umoyen_Vc_Prim = 0.0;
                    data_Dist_Primaire_Froid.Umoyen_Hvc_Prim = 0.0;
                }
                else
                {
                    data_Dist_Primaire_Froid.Umoyen_Vc_Prim = aData_Gestion_Regulation_Distribution.Umoyen_Vc_Prim_Fr;
                    data_Dist_Primaire_Froid.Umoyen_Hvc_Prim = aData_Gestion_Regulation_Distribution.Umoyen_Hvc_Prim_Fr;
                }
            }

            data_Dist_Primaire_Froid.Fonction_Prim = COMETH.Moteur.Dis.Gestion_Regulation_Distribution_Intergroupe.E_Fonction_Prim.Reseau_Intergroupe_Froid;
            // As with the hot primary network, no circulator power is counted as a gain to the
            // heated space.
            data_Dist_Primaire_Froid.Pcirc_Vc = 0.0;
            data_Dist_Primaire_Froid.Ges_Reg_Primaire_Froid = Convert_Data_Gestion_Regulation_Froid(aData_Gestion_Regulation_Distribution);
            data_Dist_Primaire_Froid.Id_Et = aData_Gestion_Regulation_Distribution.Id_Et;

            return data_Dist_Primaire_Froid;
        }

        /// <summary>
        /// Calcul et retourne la température minimale de l'eau froide à l'entrée intergroupe d'une collection de réseaux de distribution primaire froid
        /// </summary>
        /// <param name="aDistPrimaire_Froid_Collection">Collection de réseau de distribution primaire froid(intergroupe)</param>
        internal static double Calcul_Theta_Max_Distribution_Primaire_Fr(COMETH_Data_Distribution_Intergroupe_Froid_Collection aDistPrimaire_Froid_Collection)
        {
            int i = 0;
            double Theta_Min = 0.0;

            double[] Temp_Entree_Interupe_Froid = new double[aDistPrimaire_Froid_Collection.Count];
            foreach (COMETH_Data_Distribution_Intergroupe_Froid aDist_Interg_Fr in aDistPrimaire_Froid_Collection)
            {
                // on calcul la température la plus basse d'entrée du réseau à sa sortie qui est la plus élevée dans le groupe = température d'entrée intergroupe
                Temp_Entree_Interupe_Froid[i] = Calcul_Theta_Max_Distribution_Secondaire_Fr(aDist_Interg_Fr.Ges_Reg_Primaire_Froid.Dist_Second_Froid_Collection);
                i++;
            }

            // An empty primary collection throws at [0] before any comparison takes place.
            Theta_Min = Temp_Entree_Interupe_Froid[0];
            for (int j = 0; j < Temp_Entree_Interupe_Froid.Length; j++)
            {
                Theta_Min = Math.Min(Theta_Min, Temp_Entree_Interupe_Froid[j]);
            }
            return Theta_Min;
        }

        /// <summary>
        /// Builds the hot air-handling regulation block. Only one of the departure and return
        /// design temperatures is kept. The other gets a filler that the inlet-temperature maximum
        /// later ignores.
        /// </summary>
        internal static COMETH_Data_Gestion_Regulation_CTA_Chaud Convert_Data_Gestion_Regulation_CTA_Chaud(RT_Data_Distribution_CTA_Chaud aData_Gestion_Regulation_Distribution_CTA)
        {
            // The design temperature difference is only required for hydraulic networks. A zero
            // value there would make the return-based inlet temperature equal the return
            // temperature and carry no emitter drop. Other network types may leave it at zero.
            if (aData_Gestion_Regulation_Distribution_CTA.Delta_Theta_Em_Dim_Ch == 0 &&
                aData_Gestion_Regulation_Distribution_CTA.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
            {
                throw new RT_Data_Exception("La différence nominale de température dans le réseau de distribution CTA entre départ et retour ne peut pas être nulle", aData_Gestion_Regulation_Distribution_CTA, "Delta_Theta_Em_Dim");
            }

            COMETH_Data_Gestion_Regulation_CTA_Chaud Data_Gestion_Ges_Reg_CTA = new COMETH_Data_Gestion_Regulation_CTA_Chaud();

            Data_Gestion_Ges_Reg_CTA.Type_2nd = aData_Gestion_Regulation_Distribution_CTA.Type_2nd;
            Data_Gestion_Ges_Reg_CTA.Gest_2nd_Ch = aData_Gestion_Regulation_Distribution_CTA.Gest_2nd_Ch;
            Data_Gestion_Ges_Reg_CTA.Gest_Circ_2nd = aData_Gestion_Regulation_Distribution_CTA.Gest_Circ_2nd_Ch;
            Data_Gestion_Ges_Reg_CTA.Mode_Reg_Debit = aData_Gestion_Regulation_Distribution_CTA.Mode_Reg_Debit_Ch;

            // For any management mode other than constant departure, the return is set to 0.0.
            // Calcul_Theta_Max_Distribution_CTA_Ch then returns Max(Dep, 0 + Delta), which is the
            // departure whenever it exceeds Delta. For example, Dep = 45 and Delta = 10 give
            // Max(45, 10) = 45. With constant departure, Dep = 0, Ret = 35 and Delta = 10 give
            // Max(0, 45) = 45.
            if (Data_Gestion_Ges_Reg_CTA.Gest_2nd_Ch != Extensions.Enums.RT_Gest_2nd_Ch.Depart_Constant)
            {
                Data_Gestion_Ges_Reg_CTA.Theta_Ret_Dim = 0.0;
                Data_Gestion_Ges_Reg_CTA.Theta_Dep_Dim = aData_Gestion_Regulation_Distribution_CTA.Theta_Dep_Dim_Ch;
            }
            else
            {
                Data_Gestion_Ges_Reg_CTA.Theta_Ret_Dim = aData_Gestion_Regulation_Distribution_CTA.Theta_Ret_Dim_Ch;
                Data_Gestion_Ges_Reg_CTA.Theta_Dep_Dim = 0.0;
            }

            Data_Gestion_Ges_Reg_CTA.Delta_Theta_Em_Dim = aData_Gestion_Regulation_Distribution_CTA.Delta_Theta_Em_Dim_Ch;

            Data_Gestion_Ges_Reg_CTA.Qnom = aData_Gestion_Regulation_Distribution_CTA.Qnom_Ch;
            Data_Gestion_Ges_Reg_CTA.Q2nd_Resid = aData_Gestion_Regulation_Distribution_CTA.Q2nd_Resid;
            // These fixed limits are not read from the study inputs. The minimum secondary
            // departure is 20 °C, and the upper outdoor regulation bound is 15 °C.
            Data_Gestion_Ges_Reg_CTA.Theta_Dep_2nd_Ch_Min = 20.0;
            Data_Gestion_Ges_Reg_CTA.Theta_Ext_Reg_Sup = 15.0;

            // The flags are passed to the engine as integers taken from the enum values, so the
            // enum numbering must match what the engine expects.
            Data_Gestion_Ges_Reg_CTA.Is_Antigel = (int)aData_Gestion_Regulation_Distribution_CTA.Is_Antigel;
            Data_Gestion_Ges_Reg_CTA.Is_ChaudHR = (int)aData_Gestion_Regulation_Distribution_CTA.Is_ChaudHR;
            Data_Gestion_Ges_Reg_CTA.Is_Prechaud = (int)aData_Gestion_Regulation_Distribution_CTA.Is_Prechaud;

            return Data_Gestion_Ges_Reg_CTA;
        }

        /// <summary>
        /// Cold counterpart of the hot air-handling regulation conversion. It uses 100.0 instead of
        /// 0.0 as the filler temperature, because the cold inlet is taken as a minimum rather than
        /// a maximum.
        /// </summary>
        internal static COMETH_Data_Gestion_Regulation_CTA_Froid Convert_Data_Gestion_Regulation_CTA_Froid(RT_Data_Distribution_CTA_Froid aData_Gestion_Regulation_Distribution_CTA)
        {
            // The same hydraulic-only rule as on the hot side: only an exact zero temperature
            // difference is rejected, and non-hydraulic networks skip the check.
            if (aData_Gestion_Regulation_Distribution_CTA.Delta_Theta_Em_Dim_Fr == 0 &&
                aData_Gestion_Regulation_Distribution_CTA.Type_2nd == E_Type_2nd.Reseau_Distribution_Hydraulique)
            {
                throw new RT_Data_Exception("La différence nominale de température dans le réseau de distribution CTA entre départ et retour ne peut pas être nulle", aData_Gestion_Regulation_Distribution_CTA, "Delta_Theta_Em_Dim");
            }

            COMETH_Data_Gestion_Regulation_CTA_Froid Data_Gestion_Ges_Reg_CTA = new COMETH_Data_Gestion_Regulation_CTA_Froid();

            Data_Gestion_Ges_Reg_CTA.Type_2nd = aData_Gestion_Regulation_Distribution_CTA.Type_2nd;
            Data_Gestion_Ges_Reg_CTA.Gest_2nd_Fr = aData_Gestion_Regulation_Distribution_CTA.Gest_2nd_Fr;
            Data_Gestion_Ges_Reg_CTA.Gest_Circ_2nd = aData_Gestion_Regulation_Distribution_CTA.Gest_Circ_2nd_Fr;
            Data_Gestion_Ges_Reg_CTA.Mode_Reg_Debit = aData_Gestion_Regulation_Distribution_CTA.Mode_Reg_Debit_Fr;

            // The filler 100.0 is high enough to lose the Math.Min in the inlet minimum. With Dep
            // = 7 and Delta = 5 the inlet is Min(7, 100 + 5) = 7. With constant departure, Ret =
            // 12, Delta = -5 and Dep = 100, it is Min(100, 7) = 7.
            if (Data_Gestion_Ges_Reg_CTA.Gest_2nd_Fr != Extensions.Enums.RT_Gest_2nd_Fr.Depart_Constant)
            {
                Data_Gestion_Ges_Reg_CTA.Theta_Ret_Dim = 100.0;
                Data_Gestion_Ges_Reg_CTA.Theta_Dep_Dim = aData_Gestion_Regulation_Distribution_CTA.Theta_Dep_Dim_Fr;
            }
            else
            {
                Data_Gestion_Ges_Reg_CTA.Theta_Ret_Dim = aData_Gestion_Regulation_Distribution_CTA.Theta_Ret_Dim_Fr;
                Data_Gestion_Ges_Reg_CTA.Theta_Dep_Dim = 100.0;
            }

            Data_Gestion_Ges_Reg_CTA.Delta_Theta_Em_Dim = aData_Gestion_Regulation_Distribution_CTA.Delta_Theta_Em_Dim_Fr;

            Data_Gestion_Ges_Reg_CTA.Qnom = aData_Gestion_Regulation_Distribution_CTA.Qnom_Fr;
            Data_Gestion_Ges_Reg_CTA.Q2nd_Resid = aData_Gestion_Regulation_Distribution_CTA.Q2nd_Resid;
            Data_Gestion_Ges_Reg_CTA.Index = aData_Gestion_Regulation_Distribution_CTA.Index;

            return Data_Gestion_Ges_Reg_CTA;
        }

    }
}
