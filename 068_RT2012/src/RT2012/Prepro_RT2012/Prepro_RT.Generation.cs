/*
 * Converts RT-side input objects into the data objects the COMETH engine expects: shading masks,
 * season settings, local fan emitters and whole generations. The main generation overload first
 * calls the single-argument overload to build the regulation object, either a water-loop variant
 * or a plain one. It then checks the water-loop layout, builds generators through
 * Prepro_Generateur and hot-water storage assemblies through Prepro_Ballon, and checks each
 * upstream source against the generators and storage connected to it. Every result is appended to
 * the collections of that regulation object. Invalid input stops the conversion at the first
 * failing check, mostly with an RT_Data_Exception that names the offending object and sometimes
 * the field.
 */
using System;
using System.Collections.Generic;

using COMETH.Data.Entree.Gen.Data_Generateur;

using COMETH.Moteur.Emi.Emetteur;





using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Production_Stockage;

using RT2012.Typologie;

using RT2012.Entree.Bat;
using RT2012.Entree.Eex;
using RT2012.Entree.Emi;
using RT2012.Entree.Dis;
using RT2012.Entree.Gen;
using COMETH;

namespace RT2012.Prepro_RT2012
{
    /// <summary>
    /// Classe de Préprocessing
    /// </summary>
    static partial class Prepro_RT
    {
        #region Masque
        /// <summary>
        /// Pour la conversion de Data RT Data Masque Vert Droite en donnée nécessaire par COMETH
        /// </summary>
        /// <param name="a_RT_Data_Masque">objet Data RT Vert Droite</param>
        /// <returns>Data Comeh en donnée nécessaire par COMETH</returns>
        internal static COMETH_Data_Masque_Vert_Droite Convert_Data(RT_Data_Masque_Vert_Droite a_RT_Data_Masque)
        {
            // Copies the four right-hand mask fields one to one without any checks; a null
            // argument throws NullReferenceException when its first property is read.
            return new COMETH_Data_Masque_Vert_Droite()
            {Dpd= a_RT_Data_Masque.Dpd
            , Dvd = a_RT_Data_Masque.Dvd
            , Index = a_RT_Data_Masque.Index
            , lp_b = a_RT_Data_Masque.lp_b
            };
        }

        /// <summary>
        /// Pour la conversion de Data RT Data Masque Vert Gauche en donnée nécessaire par COMETH
        /// </summary>
        /// <param name="a_RT_Data_Masque">objet Data RT Vert Gauche</param>
        /// <returns>Data Comeh en donnée nécessaire par COMETH</returns>
        internal static COMETH_Data_Masque_Vert_Gauche Convert_Data(RT_Data_Masque_Vert_Gauche a_RT_Data_Masque)
        {
            // Mirrors the right-hand conversion, copying Dpg and Dvg in place of Dpd and Dvd, plus
            // Index and lp_b.
            return new COMETH_Data_Masque_Vert_Gauche()
            {Dpg = a_RT_Data_Masque.Dpg
            , Dvg = a_RT_Data_Masque.Dvg
            , Index = a_RT_Data_Masque.Index
            , lp_b = a_RT_Data_Masque.lp_b
            };
        }
        #endregion
       
        #region Saison

        /// <summary>
        /// Méthode pour la conversion de Data RT Data Saison en donnée nécessaire par COMETH
        /// </summary>
        /// <param name="aRT_Data_Groupe"> Data RT Data Groupe</param>
        /// <param name="aTypologie"> Data Typologie</param>
        /// <param name="aAltitude"> Classe l'alttitude </param>
        /// <returns>Data Comeh en donnée nécessaire par COMETH</returns>
        internal static COMETH_Data_Saison Convert_Data(RT_Data_Groupe aRT_Data_Groupe, Typologie_Base aTypologie, E_Classe_Altitude aAltitude)
        {
            // Only the typology decides the result: it sets the ambiance category and the
            // reference occupant count, and every other field gets a fixed value.
            COMETH_Data_Saison res = new COMETH_Data_Saison();
            // Residential and continuously occupied usages get ambiance category 3, and every
            // other usage gets 1. An added RT_Usage value falls into category 1 unless it is listed
            // here.
            if ((aTypologie.Usage == RT_Usage.Maison_individuelle)
             || (aTypologie.Usage == RT_Usage.Residentiel_collectif)
             || (aTypologie.Usage == RT_Usage.Residence_Etudiante)
             || (aTypologie.Usage == RT_Usage.Occupation_Continue)
             || (aTypologie.Usage == RT_Usage.Residence_medicalisee))
            {
                res.cat_amb = 3;
            }
            else { res.cat_amb = 1; }
            // These start and end thresholds for heating and cooling and the restart threshold of
            // 1 are the same for every usage and do not depend on the input.
            res.seuil_debut_ch = 40;
            res.seuil_debut_fr = 40;
            res.seuil_fin_ch = 2;
            res.seuil_fin_fr = 2;
            res.Seuil_nb_redemarrage = 1;

            // The reference occupant count is copied straight from the typology, so an unset
            // typology value passes through unchanged.
            res.Nb_occ_ref = aTypologie.Nb_occ_ref;

            return res;
        }
        #endregion

        #region Emission

        /// <summary>
        /// Pour la conversion de Data RT Data Emetteur Ventilation Locale en donnée nécessaire par COMETH
        /// </summary>
        /// <param name="aRT_Data_Emetteur">data emetteur</param>
        /// <returns></returns>
        static COMETH_Data_Ventilateur_Local Convert_Data_Ventilateur_Local(RT_Data_Emetteur aRT_Data_Emetteur)
        {
            // Divisor for the three recirculation flows below; an input flow of 1800 gives 1800 /
            // 3600 = 0.5 in the engine data.
            double P_conv = 3600;
            COMETH_Data_Ventilateur_Local res = new COMETH_Data_Ventilateur_Local();

            // The management mode enum is passed as its integer value, so the engine must read the
            // same numbering.
            res.Gest_vcv =(int) aRT_Data_Emetteur.Gest_vcv;

            // Automatic regulation that fully stops the fans cannot be combined with the super-low
            // speed. The exception carries the emitter and the field name "I_spv", and it is
            // thrown before any other field of the result is set.
            if ((aRT_Data_Emetteur.Gest_vcv == E_Gestion_Ventilation.Regulation_Automatique_Permettant_Un_Arrêt_Total_Des_Ventilateurs_Lorsque_La_Température_De_Consigne_Est_Atteinte) && (aRT_Data_Emetteur.I_spv == RT_Oui_Non.Oui))
            {
                throw new RT_Data_Exception("En mode automatique avec sonde déportée, la super petite vitesse est interdite.", aRT_Data_Emetteur, "I_spv");
            }
            // Only RT_Oui_Non.Oui gives true; any other value of the enum gives false.
            res.I_spv = (aRT_Data_Emetteur.I_spv == RT_Oui_Non.Oui);
            
            res.P_VCV_gv = aRT_Data_Emetteur.P_VCV_gv;
            res.P_VCV_mv = aRT_Data_Emetteur.P_VCV_mv;
            res.P_VCV_pv = aRT_Data_Emetteur.P_VCV_pv;
            res.P_VCV_spv = aRT_Data_Emetteur.P_VCV_spv;

            // Fixed switching thresholds between low and medium speed, 20 for heating and -20 for
            // cooling, whatever the input says.
            res.Seuil_VCV_pvmv_ch = 20;
            res.Seuil_VCV_pvmv_fr = -20;

            if ((aRT_Data_Emetteur.Is_emetteur_froid == RT_Oui_Non.Oui) && (aRT_Data_Emetteur.Distribution_Groupe_Froid != null) && (aRT_Data_Emetteur.Distribution_Groupe_Froid.Type_2nd != RT_Type_2nd_Reseau.Pas_distribution_secondaire))
            { 
                       if (aRT_Data_Emetteur.Distribution_Groupe_Froid.Gest_2nd_Fr == E_Gest_2nd_Fr.Temperature_Depart_Constante)
                       {
                           double temp;
                           temp = aRT_Data_Emetteur.Distribution_Groupe_Froid.Theta_Dep_Dim_Fr;
                           temp = aRT_Data_Emetteur.Distribution_Groupe_Froid.Delta_Theta_Em_Dim_Fr / 2;
                       }
                       else if (aRT_Data_Emetteur.Distribution_Groupe_Froid.Gest_2nd_Fr == E_Gest_2nd_Fr.Temperature_Retour_Constante)
                       {
                           double temp;
                           temp = aRT_Data_Emetteur.Distribution_Groupe_Froid.Theta_Dep_Dim_Fr;
                           temp = aRT_Data_Emetteur.Distribution_Groupe_Froid.Delta_Theta_Em_Dim_Fr / 2;
                       }
            }

            // The engine fan takes the emitter's Index as its identifier, which links it back to
            // that emitter.
            res.Id_Em = aRT_Data_Emetteur.Index;

            // Each of the three speed flows is divided by P_conv separately; for example, high,
            // medium and low speeds of 720, 540 and 360 become 0.2, 0.15 and 0.1.
            res.Q_v_recirc_GV = aRT_Data_Emetteur.Q_v_recirc_GV / P_conv;
            res.Q_v_recirc_MV = aRT_Data_Emetteur.Q_v_recirc_MV / P_conv;
            res.Q_v_recirc_PV = aRT_Data_Emetteur.Q_v_recirc_PV / P_conv;


            // Direct enum cast, so the RT and engine enumerations must share numeric values for
            // the coil regulation mode.
            res.Id_Regul_Batt = (E_Regul_Batt_Refroidissement)aRT_Data_Emetteur.Id_Regul_Batt;
            // Coil dimensioning temperature and coil factor are fixed at 9 and 0.8 for every
            // emitter.
            res.Theta_batt_dim = 9;
            res.FB_batt = 0.8;

            return res;
        }

        #endregion

        #region Generation

        #region Conversion

        /// <summary>
        /// Pour la conversion de Data RT Data generation en donnée nécessaire par COMETH
        /// </summary>
        /// <param name="a_RTData_Generation"> data generation</param>
        /// <param name="aOri_Alpha"> liste de l'oreintation des releves solaires</param>
        /// <param name="aOri_Beta"> liste de l'inclinaison des releves solaires</param>
        /// <param name="aE_Mode_de_calcul">Identifiant des etudes de sensibilites</param>
        /// <param name="aType_Etude_Sensibilite">enum des types des etudes de sensibilites</param>
        /// <returns></returns>
        internal static COMETH_Data_Generation Convert_Data(RT_Data_Generation a_RTData_Generation, List<double> aOri_Alpha, List<double> aOri_Beta, E_Mode_de_calcul aE_Mode_de_calcul, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            int nbre_generateur = 0;
            COMETH_Data_Generation res = new COMETH_Data_Generation();

            res.Name = a_RTData_Generation.Name;
            res.Index = a_RTData_Generation.Index;            
            // The single-argument overload runs first. Its result type (water loop or not) decides
            // whether the loop checks below apply, and its collections receive every generator and
            // source built afterwards.
            res.Gestion_Regulation_Generation = Convert_Data(a_RTData_Generation);

            // traitement specifique PAC géothermie et boucle d'eau
            // il faut vérifier si :
            // une chaudière/ PAC alimente la boucle, et une seule
            // il y a au moins une PAC réversible
            if (res.Gestion_Regulation_Generation is COMETH_Data_Gestion_Regulation_Boucle_Eau)
            {
                // The combustion count is reset for each source but always scans the full
                // generator list, so after the loop it equals the number of combustion generators.
                // The reversible count accumulates over all sources; if there are no sources, both
                // stay 0 and the first check below throws.
                int nbe_b_2 = 0;
                int nbepriseG_rev = 0;
                foreach (IRT_Data_Source_Amont istemp in a_RTData_Generation.Source_Amont_Collection)
                {
                    nbe_b_2 = 0;
                    foreach (IRT_Data_Generateur igentemp2 in a_RTData_Generation.Generateur_Collection)
                    {
                        // On a water loop only Elec_Autre thermodynamic generators and combustion
                        // generators are accepted; the first generator of any other type throws.
                        if (igentemp2 is RT_Data_Generateur_Thermodynamique_Elec_Autre)
                        {
                            //Seul un Generateur_Thermodynamique_Reversible a deux fluides amont
                            if (((igentemp2 as RT_Data_Generateur_Thermodynamique_Elec_Autre).Id_Source_Amont_Ch == istemp.Index)
                                && ((igentemp2 as RT_Data_Generateur_Thermodynamique_Elec_Autre).Id_Source_Amont_Fr == istemp.Index))
                            {
                                nbepriseG_rev++;
                            }
                            
                        }
                        else if (igentemp2 is RT_Data_Generateur_Combustion)
                            {
                                nbe_b_2++;                            
                            }
                        else throw new RT_Data_Exception("Le montage de générateur thermodynamique sur boucle d'eau n'est pas valide car il contient des générateur non valide pour ce montage. Veuillez créer un nouvelle génération si vous souhaitez ajouter un générateur pour un tout autre usage");
                    }
                }

                // The loop layout needs exactly one combustion generator to heat the loop: zero
                // throws here and two or more throws on the next line.
                if (nbe_b_2==0) throw new RT_Data_Exception("Le montage de générateur thermodynamique sur boucle d'eau n'est pas valide car il ne contient pas de générateur combustion pour le chauffage de la boucle d'eau");
                if (nbe_b_2>1) throw new RT_Data_Exception("Le montage de générateur thermodynamique sur boucle d'eau n'est pas valide car il contient plusieurs générateurs de chauffage de la boucle d'eau.");

                // At least one reversible thermodynamic generator must be counted across all
                // sources.
                if (nbepriseG_rev == 0) throw new RT_Data_Exception("Le montage de générateur thermodynamique sur boucle d'eau n'est pas valide car il ne contient pas de générateur thermodynamique réversible");
            }

            // on se limite aux systèmes supportés par le moteur
            foreach (IRT_Data_Generateur igens in a_RTData_Generation.Generateur_Collection)
            {
                //verification premiere 
                if (igens is RT_Data_Generateur_Thermodynamique_Elec_NonReversible)
                {
                    // A non-reversible thermodynamic generator set to the ECS mode is rejected,
                    // because it may only feed domestic hot water through a storage tank.
                    if ((igens as RT_Data_Generateur_Thermodynamique_Elec_NonReversible).Id_FouGen_Mod == E_Id_FouGen_Mode7.ECS)
                    {
                        throw new RT_Data_Exception("Un générateur thermodynamique ne peut pas être utilisé en ECS instantannée, mais uniquement en association avec un ballon", (igens as RT_Data_Generateur_Thermodynamique_Elec_NonReversible), "Id_FouGen_Mod");
                    }
                }

                // construction des generateurs
                
                if (igens is RT_Data_Generateur_Thermodynamique_Elec_NonReversible)
                    {
                        // The engine generator is built and appended before its resulting type is
                        // checked, so appending happens even when the next check throws.
                        NORBEMEX_Data_Generateur gens = Prepro_Generateur.Create_Generateur(igens as RT_Data_Generateur_Thermodynamique_Elec_NonReversible, aOri_Alpha, aOri_Beta,aE_Mode_de_calcul,aType_Etude_Sensibilite);
                        res.Gestion_Regulation_Generation.Generateur_Collection.Add(gens);

                        if ((gens is COMETH_Data_Generateur_ChauffeEauGaz)||(gens is COMETH_Data_Generateur_AccumulateurGaz)||(gens is COMETH_Data_Generateur_AccumulateurGaz))
                        {
                            throw new RT_Data_Exception("Les générateurs de type Chauffe-eau ou Accumulateur ne peuvent pas être utilisés en instantanné. Ils doivent être utilisés avec un ballon.", (igens as RT_Data_Generateur_Combustion));                        
                        }                       
                        
                    }
                else 
                {
                    // Every other generator type goes through the general Create_Generateur
                    // overload. Input order is kept in Generateur_Collection, and the
                    // alternating-priority check at the end uses the last element.
                    res.Gestion_Regulation_Generation.Generateur_Collection.Add(Prepro_Generateur.Create_Generateur(igens, aOri_Alpha, aOri_Beta,aE_Mode_de_calcul,aType_Etude_Sensibilite));
                }
                nbre_generateur += 1;
            }

            // At most one storage element per generation. This check throws a plain Exception
            // rather than RT_Data_Exception, with the generation index in the message.
            if (a_RTData_Generation.Production_Stockage_ECS_Collection.Count > 1)
            {
                throw new Exception("Génération " + a_RTData_Generation.Index.ToString() + " : une génération ne doit pas contenir plus d'un élément de production/stockage (ballon)");
            }

            foreach (IRT_Data_Production_Stockage iprodsto in a_RTData_Generation.Production_Stockage_ECS_Collection)
            {
                // Extension storage objects are themselves engine assemblies. Their exchanger list
                // is replaced with a new list before the base assembly (index 0) is added, so
                // converting the same object twice does not pile up entries.
                if (iprodsto is IData_Production_Stockage_Extension)
                {
                    #region extension
                    ((iprodsto as IData_Production_Stockage_Extension) as NORBEMEX_Data_Assemblage_Ballon).Assemblage_Echangeur_Generateur_Ballon_Collection = new List<NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon>();
                    ((iprodsto as IData_Production_Stockage_Extension) as NORBEMEX_Data_Assemblage_Ballon).Assemblage_Echangeur_Generateur_Ballon_Collection.Add((NORBEMEX_Data_Assemblage_Echangeur_Generateur_Ballon)Prepro_Ballon.Create_Assemblage_Echangeur_Generateur_Base(iprodsto, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite, 0));

                    // The backup assembly is added only when the backup source list exists and is
                    // not empty.
                    if ((iprodsto.Source_Ballon_Appoint_Collection != null) && (iprodsto.Source_Ballon_Appoint_Collection.Count != 0))
                    {
                        ((iprodsto as IData_Production_Stockage_Extension) as NORBEMEX_Data_Assemblage_Ballon).Assemblage_Echangeur_Generateur_Ballon_Collection.Add(Prepro_Ballon.Create_Assemblage_Echangeur_Generateur_Appoint(iprodsto, 0));
                    }

                    // The extension storage object itself is appended to the generators, after its
                    // exchanger list is filled.
                    res.Gestion_Regulation_Generation.Generateur_Collection.Add((iprodsto as NORBEMEX_Data_Generateur));
                    #endregion extension                                  
                }
                else
                {
                    // Built-in storage is dispatched on its storage type, and each case appends
                    // the assembly built by Prepro_Ballon. A type value not listed in the switch
                    // appends nothing and raises no error.
                    switch ((iprodsto as RT_Data_Production_Stockage).Type_prod_stockage)
                    {
                        case RT_Type_Ballon.Stockeur_Seul:
                            res.Gestion_Regulation_Generation.Generateur_Collection.Add((NORBEMEX_Data_Generateur)Prepro_Ballon.Create_Assemblage_Ballon_BaseSeule(iprodsto as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta,aE_Mode_de_calcul,aType_Etude_Sensibilite));
                            break;
                        case RT_Type_Ballon.Stockeur_Assiste_Instantane:
                            res.Gestion_Regulation_Generation.Generateur_Collection.Add(Prepro_Ballon.Create_Assemblage_Ballon_Base_AS_Instantane(iprodsto as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));
                            break;
                        case RT_Type_Ballon.Stockeur_Assiste_Ballon_Appoint:
                            res.Gestion_Regulation_Generation.Generateur_Collection.Add(Prepro_Ballon.Create_Assemblage_Ballon_Base_et_Appoint(iprodsto as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));
                            break;
                        case RT_Type_Ballon.Stockeur_Assiste_Ballon_AS:
                            res.Gestion_Regulation_Generation.Generateur_Collection.Add(Prepro_Ballon.Create_Assemblage_Ballon_AS_Ballon(iprodsto as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));
                            break;
                        case RT_Type_Ballon.Solaire_collectif_ch_independant:
                            res.Gestion_Regulation_Generation.Generateur_Collection.Add(Prepro_Ballon.Create_Assemblage_SSC_ap_ch_Independant(iprodsto as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));
                            break;
                        case RT_Type_Ballon.Solaire_collectif_ch_raccorde:
                            res.Gestion_Regulation_Generation.Generateur_Collection.Add(Prepro_Ballon.Create_Assemblage_SSC_ap_ch_Raccorde(iprodsto as RT_Data_Production_Stockage, aOri_Alpha, aOri_Beta, aE_Mode_de_calcul, aType_Etude_Sensibilite));
                            break;
                    }

                }
            }

            // controle et determination des sources amonts des générateurs.
            foreach (IRT_Data_Source_Amont inew in a_RTData_Generation.Source_Amont_Collection)
            {
                // For each upstream source, collect the upstream fluid ids of every generator or
                // storage source connected to it; the list is then checked for presence, count and
                // agreement.
                bool gen_reversible = false;
                // computation du type de fluide amont via controles des generateurs.
                List<int> l_id_fl_amont = new List<int>(0);
                foreach (IRT_Data_Generateur igens in a_RTData_Generation.Generateur_Collection)
                {

                    // Any thermodynamic generator whose Id_Source_Amont matches this source adds
                    // its upstream fluid.
                    if ((igens is IData_Generateur_Thermodynamique) && (((igens as IData_Generateur_Thermodynamique).Id_Source_Amont) == inew.Index))
                    {

                        l_id_fl_amont.Add((int)(igens as IData_Generateur_Thermodynamique).Id_Fl_Amont);

                    }

                    // The reversible flag is set as soon as any Elec_Autre generator exists,
                    // whether or not it is connected to this source. Its heating and cooling
                    // sub-generators are checked separately, so one machine can add two entries
                    // for the same source.
                    if (igens is RT_Data_Generateur_Thermodynamique_Elec_Autre)
                    {
                        gen_reversible = true;
                        // dans le cas reversible, il faut boucler
                        if ((igens as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Chauffage.Id_Source_Amont == inew.Index)
                        {
                            l_id_fl_amont.Add((int)(igens as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Chauffage.Id_Fl_Amont);
                        }

                        if ((igens as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Refroidissement.Id_Source_Amont == inew.Index)
                        {
                            l_id_fl_amont.Add((int)(igens as RT_Data_Generateur_Thermodynamique_Elec_Autre).Generateur_Thermo_Refroidissement.Id_Fl_Amont);
                        }                        
                    }

                    // Gas reversible generators are handled the same way: they set the flag and
                    // add up to two entries through their heating and cooling sub-generators.
                    if (igens is RT_Data_Generateur_Thermodynamique_Gaz_Reversible)
                    {
                        gen_reversible = true;
                        // dans le cas reversible, il faut boucler
                        if ((igens as RT_Data_Generateur_Thermodynamique_Gaz_Reversible).Generateur_Thermo_Chauffage.Id_Source_Amont == inew.Index)
                        {
                            l_id_fl_amont.Add((int)(igens as RT_Data_Generateur_Thermodynamique_Gaz_Reversible).Generateur_Thermo_Chauffage.Id_Fl_Amont);
                        }

                        if ((igens as RT_Data_Generateur_Thermodynamique_Gaz_Reversible).Generateur_Thermo_Refroidissement.Id_Source_Amont == inew.Index)
                        {
                            l_id_fl_amont.Add((int)(igens as RT_Data_Generateur_Thermodynamique_Gaz_Reversible).Generateur_Thermo_Refroidissement.Id_Fl_Amont);
                        }
                    }
                }

                foreach (IRT_Data_Production_Stockage iprodstock in a_RTData_Generation.Production_Stockage_ECS_Collection)
                {
                    // Only the first base source of each storage is examined. Indexing [0]
                    // requires a non-empty base collection, otherwise ArgumentOutOfRangeException
                    // is thrown.
                    if ((iprodstock.Source_Ballon_Base_Collection[0] is IData_Generateur_Thermodynamique) 
                        && (((iprodstock.Source_Ballon_Base_Collection[0] as IData_Generateur_Thermodynamique).Id_Source_Amont) == inew.Index))
                    {
                        l_id_fl_amont.Add((int)(iprodstock.Source_Ballon_Base_Collection[0] as IData_Generateur_Thermodynamique).Id_Fl_Amont);
                    }

                    // A thermodynamic backup counts only when the backup list holds exactly one
                    // entry and that entry is connected to this source.
                    if ((iprodstock.Source_Ballon_Appoint_Collection != null) && (iprodstock.Source_Ballon_Appoint_Collection.Count==1)
                        && (iprodstock.Source_Ballon_Appoint_Collection[0] is RT_Data_Source_Ballon_Appoint_Thermodynamique)
                        && ((iprodstock.Source_Ballon_Appoint_Collection[0] as RT_Data_Source_Ballon_Appoint_Thermodynamique).Id_Source_Amont == inew.Index))
                    {
                        l_id_fl_amont.Add((int)(iprodstock.Source_Ballon_Appoint_Collection[0] as RT_Data_Source_Ballon_Appoint_Thermodynamique).Id_Fl_Amont);
                    }
                }

                // A source with nothing connected is rejected. Built-in sources get an exception
                // that carries the object; extension sources are identified by name in the
                // message.
                if (l_id_fl_amont.Count == 0)
                {
                    if (inew is RT_Data_Source_Amont)  throw new RT_Data_Exception("Aucun générateur n'a été connecté à la source amont", inew as RT_Data_Source_Amont);
                    throw new RT_Data_Exception("Aucun générateur n'a été connecté à la source amont extension nommée : " + inew.Name);
                }

                // Without any reversible generator in the generation, an exhaust-air source takes
                // exactly one connection. For example, two heat pumps on the same exhaust air give
                // Count = 2 and throw.
                if ((gen_reversible == false) && (inew.Id_Fl_Amont == RT_Type_Fluide.Air) && (inew.Source_Amont_Air == RT_Types_Source_Amont_Air.Air_Extrait) && (l_id_fl_amont.Count != 1))
                {
                    throw new RT_Data_Exception("Il faut brancher un et un seul générateur thermodynamique sur une source amont air extrait", a_RTData_Generation);
                }
                // All collected fluid ids must equal the first one; for example, [2, 2, 3] throws
                // at the third entry.
                foreach (int it in l_id_fl_amont)
                {
                    if ((double)it != l_id_fl_amont[0]) throw new RT_Data_Exception("Les générateurs connectés à la source amont n'ont pas une même type de fluide amont");
                }
                
                // The shared fluid of the connected equipment must also match the fluid declared
                // on the source itself.
                if (l_id_fl_amont[0] != (int)inew.Id_Fl_Amont)
                {
                    if (inew is RT_Data_Source_Amont)throw new RT_Data_Exception("Les générateurs ne sont pas compatibles avec la source amont", inew as RT_Data_Source_Amont,"Id_Fl_Amont");
                    throw new RT_Data_Exception("Les générateurs ne sont pas compatibles avec la source amont extension nommée : " + inew.Name + ", Champ devant être modifié : Id_Fl_Amont");
                }

                // Built-in sources go through their own Convert_Data overload. Extension sources
                // are added as they are when ExtensionsManager knows their runtime type, otherwise
                // NotAKnownExtension is thrown. A source that is neither kind is not added.
                if (inew is RT_Data_Source_Amont)
                {
                    res.Gestion_Regulation_Generation.Source_Amont_Collection.Add(Convert_Data(inew as RT_Data_Source_Amont));
                }
                else if (inew is IData_Source_Amont_Extension)
                {                    
                    if (RT2012.Extensions.ExtensionsManager.ExtensionsManager.InstancePartagee.ObtientTypesDataSourceAmont().ContainsKey(inew.GetType()))
                    {
                                res.Gestion_Regulation_Generation.Source_Amont_Collection.Add((inew as NORBEMEX_Data_Source_Amont));
                    }
                    else
                    {
                        throw new RT2012.Extensions.NotAKnownExtension(inew.GetType());
                    }
                }
            }

            // The count includes storage assemblies appended above, so a generation holding only a
            // storage element passes this check.
            if (res.Gestion_Regulation_Generation.Generateur_Collection.Count == 0)
            {
                throw new RT_Data_Exception("Vous n'avez mis aucun générateur dans votre génération! Il faut y mettre au moins un système de génération.", a_RTData_Generation);
            }

            // The alternating-priority check runs only when the last collected element is a
            // COMETH_Data_Generateur, and that element's function is the reference. With storage
            // present the other overload already demands cascade priority, so storage and
            // alternation never meet here.
            if ((a_RTData_Generation.Type_Priorite == E_Type_Priorite.Generateurs_Alternes) && (res.Gestion_Regulation_Generation.Generateur_Collection[res.Gestion_Regulation_Generation.Generateur_Collection.Count - 1] is COMETH_Data_Generateur))
            {
                RT_Types_Fonctionnements_Generateur fonction_global = (res.Gestion_Regulation_Generation.Generateur_Collection[res.Gestion_Regulation_Generation.Generateur_Collection.Count - 1] as COMETH_Data_Generateur).Id_Fou_Gen;
                // Each element is cast to NORBEMEX_Data_Generateur by the foreach, and all of them
                // must share the reference function.
                foreach (NORBEMEX_Data_Generateur igen in res.Gestion_Regulation_Generation.Generateur_Collection)
                {
                    if (fonction_global != igen.Id_Fou_Gen)
                    {
                        throw new RT_Data_Exception("Un mode de gestion alterné n'admet que des générateurs avec la même fonction (chauffage, refroidissement, ECS ou chauffage/ECS).", a_RTData_Generation);
                    }

                    // Even when every function matches, combined heating and cooling generators
                    // are refused under alternating priority.
                    if (igen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement)
                    {
                        throw new RT_Data_Exception("Un mode de gestion alterné n'admet que pas de générateurs bi-postes chauffage/refroidissement.", a_RTData_Generation);
                    }
                }
            }

            // on renvoie la génération passée
            return res;
        }

        /// <summary>
        /// Pour la conversion de Data RT Data generation en donnée nécessaire par COMETH
        /// </summary>
        /// <param name="a_RTData_Generation">data RT_Data_Generation </param>
        /// <returns>Data Comeh en donnée nécessaire par COMETH</returns>
        internal static COMETH_Data_Gestion_Regulation_Generation Convert_Data(RT_Data_Generation a_RTData_Generation)
        {
            // Picks the regulation variant. A source that is a water loop with water as its fluid
            // gives the water-loop regulation, and a second such source throws.
            COMETH_Data_Gestion_Regulation_Generation res = null;

            bool fl_trouve = false;
            foreach (IRT_Data_Source_Amont iso in a_RTData_Generation.Source_Amont_Collection)
            {
                if ((iso.Source_Amont_Eau == RT_Source_Amont_Eau.Boucle_Eau) && ((iso as IRT_Data_Source_Amont).Id_Fl_Amont == RT_Type_Fluide.Eau))
                {
                    if (fl_trouve)
                    {
                        throw new RT_Data_Exception("Vous ne pouvez pas mettre plus d'une boucle d'eau par génération.", a_RTData_Generation);                    
                    }
                    else
                    {
                        res = new COMETH_Data_Gestion_Regulation_Boucle_Eau();
                        fl_trouve = true;
                        (res as COMETH_Data_Gestion_Regulation_Boucle_Eau).R_eff_trBE = 0.8;
                    }
                }              
                
            }
            // With no qualifying water-loop source, including an empty source list, the plain
            // regulation object is used.
            if (!fl_trouve)
            {
                res = new COMETH_Data_Gestion_Regulation_Generation();
            }
            res.Index = a_RTData_Generation.Index;
            // The heating, cooling and priority modes are converted by direct enum casts, which
            // rely on the RT and engine enumerations having matching numeric values.
            res.Type_Gest_Ch = (COMETH.Moteur.Gen.Gestion_Regulation_Generation.E_Type_Gestion_Chaud)a_RTData_Generation.Type_Gestion_Chaud_Gen;
            res.Type_Gest_Fr = (COMETH.Moteur.Gen.Gestion_Regulation_Generation.E_Type_Gestion_Froid)a_RTData_Generation.Type_Gestion_Froid_Gen;
            res.Pos_Gen = (int)a_RTData_Generation.Pos_Gen;
            res.Id_Bat = a_RTData_Generation.Id_Bat;
           
            res.Type_Priorite = (COMETH.Moteur.Gen.Gestion_Regulation_Generation.E_Type_Priorite)a_RTData_Generation.Type_Priorite;
            res.Idraccord_Gnr = (int)(a_RTData_Generation.Idraccord_Gnr);

            // Any storage element requires cascade priority. This check runs before the connection
            // index is settled.
            if ((a_RTData_Generation.Production_Stockage_ECS_Collection.Count!=0) && (a_RTData_Generation.Type_Priorite != E_Type_Priorite.Generateurs_En_Cascade))
            {
                throw new RT_Data_Exception("Vous avez un ballon dans une génération. Le mode de priorité doit donc être en cascade", a_RTData_Generation, "Type_Priorite");
            }            

            // The connection index is kept only for alternating or cascade priority; any other
            // priority forces it to 1. For example, an input of 3 stays 3 under cascade but
            // becomes 1 otherwise.
            if (a_RTData_Generation.Type_Priorite == E_Type_Priorite.Generateurs_Alternes || a_RTData_Generation.Type_Priorite == E_Type_Priorite.Generateurs_En_Cascade)
            {
                res.Idraccord_Gnr = (int)(a_RTData_Generation.Idraccord_Gnr);
            }
            else
            {
                res.Idraccord_Gnr = 1;
            }
            if (a_RTData_Generation.Type_Gestion_Chaud_Gen == E_Type_Gestion_Chaud.Fonctionnement_Temperature_Moyenne_Reseau_Distribution)
            {
                res.Theta_Wm_Ch = 0;                
            }            
            if (a_RTData_Generation.Type_Gestion_Froid_Gen == E_Type_Gestion_Froid.Fonctionnement_Temperature_Moyenne_Reseau_Distribution)
            {
                res.Theta_Wm_Fr = 100;
            }
            // The mean water temperatures for cooling, heating and domestic hot water are taken
            // from the input generation.
            res.Theta_Wm_Fr = a_RTData_Generation.Theta_Wm_Fr;

            res.Theta_Wm_Ch = a_RTData_Generation.Theta_Wm_Ch;
            
            res.Theta_Wm_Ecs = a_RTData_Generation.Theta_Wm_Ecs;
            
            // The network connection and level identifiers are copied, the former as the integer
            // value of its enum.
            res.Idraccord_Reseau_Gen = (int)a_RTData_Generation.Idraccord_Reseau_Gen;
            
            res.Id_Et = a_RTData_Generation.Id_Et;

            // The switching count is fixed at 20 for every generation.
            res.Nbasculement = 20;

            return res;
        }
        #endregion Conversion
        #endregion Generation
    }
}
