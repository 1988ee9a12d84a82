/*
 * Converts input data into engine data for three kinds of objects: the thermal inertia of a group,
 * a linear thermal bridge, and an opaque wall. Each method builds a fresh engine object and fills
 * it from tables, from the input values or from fixed figures. The calculation mode and the
 * sensitivity-study type decide which of these is used, and inconsistent input raises
 * InputDataException. Mask conversion and orientation lookup are delegated to a new
 * PreproRTServiceMasque and Outils_Data on each call, using the orientation lists the caller
 * passes in. The three methods share no state.
 */
using System;
using System.Collections.Generic;
using COMETH.Moteur;
using COMETH.Moteur.Constantes;
using RT2012.Entree.Bat;
using RT2012.Entree.Eex;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH;



namespace RT2012.Prepro_RT
{
    internal partial class Prepro_RT_Service : COMETH.COMETH_Objet
    {

        #region Fonctions Internal.

        #region Mapping Données Entrée.

        ///<summary>
        ///Convertit les données d'entrée maître en données d'entrée moteur pour l'inertie
        ///</summary>
        ///<param name="a_RT_Data_Inertie">Donnée d'entrée inertie maître</param>
        ///<param name="a_Agr">Valeur de du zoning</param>

        internal COMETH.COMETH_Data_Inertie Convert_Data_Inertie(RT_Data_Inertie a_RT_Data_Inertie, double a_Agr, E_Mode_de_calcul aMode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite)
        {
            // Every capacity (Cm*) and exchange area (Am*) set below is a per-m² figure multiplied
            // by a_Agr. A zero a_Agr therefore zeroes Amq for every class, and the method throws
            // at the zero check further down.
            COMETH_Data_Inertie l_COMETH_Data_Inertie;
            l_COMETH_Data_Inertie = new COMETH_Data_Inertie();

            // The three inertia classes are fixed first from the mode, and only these classes
            // drive the tables below. The classes given in the input matter only where a branch
            // passes them through.
            E_Inertie_Quotidienne l_Type_Inertie_Quotidienne;
            E_Inertie_Sequentielle l_Type_Inertie_Sequentielle;
            E_Inertie_Annuelle l_Type_Inertie_Annuelle;

            #region Définition du type d'inertie en fonction du mode de calcul

            //Mode standard conventionnel
            if (aMode == E_Mode_de_calcul.CalculE_CE1)
            {
                // In CE1 mode the input classes and any Custom surface values are ignored: the
                // daily class is forced to Moyenne and the sequential and annual classes to
                // Tres_Lourde.
                l_Type_Inertie_Quotidienne = E_Inertie_Quotidienne.Moyenne;
                l_Type_Inertie_Sequentielle = E_Inertie_Sequentielle.Tres_Lourde;
                l_Type_Inertie_Annuelle = E_Inertie_Annuelle.Tres_Lourde;
            }

            //Mode dynamique en consommation ou en inconfort
            else if (aMode == E_Mode_de_calcul.CalculE_Ete || aMode == E_Mode_de_calcul.CalculE_Hiver)
            {
                l_Type_Inertie_Quotidienne = a_RT_Data_Inertie.Type_Inertie_Quotidienne;
                l_Type_Inertie_Sequentielle = a_RT_Data_Inertie.Type_Inertie_Sequentielle;
                // In summer and winter modes the daily and sequential classes come from the input,
                // but the annual class is always Tres_Lourde.
                l_Type_Inertie_Annuelle = E_Inertie_Annuelle.Tres_Lourde;
            }

            //Mode dynamique avec chauffage ou avec chauffage et clim
            else if (aMode == E_Mode_de_calcul.CalculB || aMode == E_Mode_de_calcul.CalculC)
            {
                l_Type_Inertie_Quotidienne = a_RT_Data_Inertie.Type_Inertie_Quotidienne;
                // In modes B and C only the daily class comes from the input.
                l_Type_Inertie_Sequentielle = E_Inertie_Sequentielle.Tres_Lourde;
                l_Type_Inertie_Annuelle = E_Inertie_Annuelle.Tres_Lourde;
            }

            //Mode étude de sensibilité
            else
            {
                // Every mode not tested above lands here, CalculD included. The study type either
                // forces all-heavy classes, forces light classes, or passes the three input
                // classes through unchanged.
                if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Inertie_Tres_Lourde || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Inertie_Tres_Lourde)
                {
                    l_Type_Inertie_Quotidienne = E_Inertie_Quotidienne.Tres_Lourde;
                    l_Type_Inertie_Sequentielle = E_Inertie_Sequentielle.Tres_Lourde;
                    l_Type_Inertie_Annuelle = E_Inertie_Annuelle.Tres_Lourde;
                }
                else if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Inertie_Tres_Legere || aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Inertie_Tres_Legere)
                {
                    l_Type_Inertie_Quotidienne = E_Inertie_Quotidienne.Tres_Legere;
                    l_Type_Inertie_Sequentielle = E_Inertie_Sequentielle.Legere;
                    // The light study still keeps the annual class at Tres_Lourde and sets the
                    // sequential class to Legere, not Tres_Legere.
                    l_Type_Inertie_Annuelle = E_Inertie_Annuelle.Tres_Lourde;
                }
                else
                {
                    l_Type_Inertie_Quotidienne = a_RT_Data_Inertie.Type_Inertie_Quotidienne;
                    l_Type_Inertie_Sequentielle = a_RT_Data_Inertie.Type_Inertie_Sequentielle;
                    l_Type_Inertie_Annuelle = a_RT_Data_Inertie.Type_Inertie_Annuelle;
                }
            }
            #endregion

            #region Calcul des Cmq et Amq

            //Capacité thermique de la paroi au sens de l'inertie quotidienne

            //Les valeurs sont multipliées par le zoning a_Agr.
            if (l_Type_Inertie_Quotidienne == E_Inertie_Quotidienne.Tres_Lourde)
            {
                // Lighter classes get larger per-m² capacities: 80, 110, 165, 260, 370. For
                // example, Moyenne with a_Agr = 120 gives Cmq = 19800 and Amq = 300.
                l_COMETH_Data_Inertie.Cmq = 80.0f * a_Agr;
                l_COMETH_Data_Inertie.Amq = 2.5f * a_Agr;
            }
            else if (l_Type_Inertie_Quotidienne == E_Inertie_Quotidienne.Lourde)
            {
                l_COMETH_Data_Inertie.Cmq = 110.0f * a_Agr;
                l_COMETH_Data_Inertie.Amq = 2.5f * a_Agr;
            }
            else if (l_Type_Inertie_Quotidienne == E_Inertie_Quotidienne.Moyenne)
            {
                l_COMETH_Data_Inertie.Cmq = 165.0f * a_Agr;
                l_COMETH_Data_Inertie.Amq = 2.5f * a_Agr;
            }
            else if (l_Type_Inertie_Quotidienne == E_Inertie_Quotidienne.Legere)
            {
                l_COMETH_Data_Inertie.Cmq = 260.0f * a_Agr;
                l_COMETH_Data_Inertie.Amq = 3.0f * a_Agr;
            }
            else if (l_Type_Inertie_Quotidienne == E_Inertie_Quotidienne.Tres_Legere)
            {
                l_COMETH_Data_Inertie.Cmq = 370.0f * a_Agr;
                l_COMETH_Data_Inertie.Amq = 3.5f * a_Agr;
            }
            else if (l_Type_Inertie_Quotidienne == E_Inertie_Quotidienne.Custom)
            {
                // Custom takes the per-m² values straight from the input, so zero or negative
                // input values pass into the result scaled by a_Agr.
                l_COMETH_Data_Inertie.Cmq = a_RT_Data_Inertie.Cmq_surf * a_Agr;
                l_COMETH_Data_Inertie.Amq = a_RT_Data_Inertie.Amq_surf * a_Agr;
            }

            // If the daily class matches none of the branches, Cmq and Amq keep whatever the new
            // object holds. These two tests reject a zero Amq or Cmq before any further values are
            // derived from them.
            if (l_COMETH_Data_Inertie.Amq == 0.0f)
            {
                throw new InputDataException("Inertie: Amq (Surface d’échange équivalente des parois opaques avec l’ambiance ramenée à la surface utile du groupe) est nulle");
            }

            if (l_COMETH_Data_Inertie.Cmq == 0.0f)
            {
                throw new InputDataException("Inertie: Cmq (Capacité thermique quotidienne du groupe ramenée à la surface utile du groupe) est nulle");
            }

            #endregion


            #region Calcul de Cms et Ams

            //Capacité thermique de la paroi au sens de l'inertie séquentielle

            if (l_Type_Inertie_Sequentielle == E_Inertie_Sequentielle.Tres_Lourde)
            {
                // Tres_Lourde and Lourde copy the daily pair, so Cms = Cmq and Ams = Amq. The
                // relation checks further down then hold trivially for Lourde.
                l_COMETH_Data_Inertie.Cms = l_COMETH_Data_Inertie.Cmq;
                l_COMETH_Data_Inertie.Ams = l_COMETH_Data_Inertie.Amq;
            }
            else if (l_Type_Inertie_Sequentielle == E_Inertie_Sequentielle.Lourde)
            {
                l_COMETH_Data_Inertie.Cms = l_COMETH_Data_Inertie.Cmq;
                l_COMETH_Data_Inertie.Ams = l_COMETH_Data_Inertie.Amq;
            }
            else if (l_Type_Inertie_Sequentielle == E_Inertie_Sequentielle.Moyenne)
            {
                // These fixed pairs must still satisfy Cms ≥ Cmq and Ams ≤ Amq further down. For
                // example, daily Tres_Legere (Cmq 370) with sequential Moyenne (Cms 260) is
                // rejected.
                l_COMETH_Data_Inertie.Cms = 260.0f * a_Agr;
                l_COMETH_Data_Inertie.Ams = 2.5f * a_Agr;
            }
            else if (l_Type_Inertie_Sequentielle == E_Inertie_Sequentielle.Legere)
            {
                l_COMETH_Data_Inertie.Cms = 500.0f * a_Agr;
                l_COMETH_Data_Inertie.Ams = 3.0f * a_Agr;
            }
            else if (l_Type_Inertie_Sequentielle == E_Inertie_Sequentielle.Tres_Legere)
            {
                l_COMETH_Data_Inertie.Cms = 850.0f * a_Agr;
                l_COMETH_Data_Inertie.Ams = 3.5f * a_Agr;
            }
            else if (l_Type_Inertie_Sequentielle == E_Inertie_Sequentielle.Custom)
            {
                l_COMETH_Data_Inertie.Cms = a_RT_Data_Inertie.Cms_surf * a_Agr;
                l_COMETH_Data_Inertie.Ams = a_RT_Data_Inertie.Ams_surf * a_Agr;
            }

            //Si mode dynamique en consommation, mode dynamique inconfort ou mode conventionnel
            //La surface au sens de l'inertie séquentielle est égale à la surface au sens de l'inertie quotidienne,
            if (aMode == E_Mode_de_calcul.CalculE_Ete || aMode == E_Mode_de_calcul.CalculE_Hiver
                || aMode == E_Mode_de_calcul.CalculE_CE1)
            {
                // This override runs after the sequential table. For example, in summer mode with
                // sequential Legere the result is Cms = 500·a_Agr but Ams = Amq, so the Ams ≤ Amq
                // check cannot fail in these modes.
                l_COMETH_Data_Inertie.Ams = l_COMETH_Data_Inertie.Amq;
            }

            #endregion

            #region Calcul de Cma et Ama

            //Capacité thermique de la paroi au sens de l'inertie annuelle

            if (l_Type_Inertie_Annuelle == E_Inertie_Annuelle.Tres_Lourde || l_Type_Inertie_Annuelle == E_Inertie_Annuelle.Lourde)
            {
                //.Toutes les parois internes d'un bâtiment sont considérées comme appartenant au même groupe pour l'inertie annuelle
                l_COMETH_Data_Inertie.Cma = l_COMETH_Data_Inertie.Cms;
                // This copies the sequential pair after the override above, so in summer, winter
                // and CE1 modes the annual area also equals Amq.
                l_COMETH_Data_Inertie.Ama = l_COMETH_Data_Inertie.Ams;
            }

            // Moyenne and Legere use a fixed area of 1 per m², below every table value of Ams (2.5
            // to 3.5). For example, Moyenne with a_Agr = 50 gives Cma = 100000 and Ama = 50.
            if (l_Type_Inertie_Annuelle == E_Inertie_Annuelle.Moyenne)
            {
                //1m² de dalle de 20cm*zoning + 1m² de cloison légère de 21kg/m² de poids*zoning
                l_COMETH_Data_Inertie.Cma = 2000.0f * a_Agr;

                //On néglige les ponts et on ne tient pas compte de l'inclinaison pour simplifier le calcul.
                l_COMETH_Data_Inertie.Ama = 1.0f * a_Agr;
            }
            else if (l_Type_Inertie_Annuelle == E_Inertie_Annuelle.Legere)
            {
                //1m² de dalle de 20cm * zoning + 1m² de mur simple de 300kg/m² de poids * zoning
                l_COMETH_Data_Inertie.Cma = 6000.0f * a_Agr;

                //Valeur issue du CBS
                //on néglige les ponts et on ne tient pas compte de l'inclinaison pour simplifier le calcul.
                l_COMETH_Data_Inertie.Ama = 1.0f * a_Agr;
            }

            else if (l_Type_Inertie_Annuelle == E_Inertie_Annuelle.Custom)
            {
                // The Custom annual values come from the input and are checked against the
                // sequential pair below.
                l_COMETH_Data_Inertie.Cma = a_RT_Data_Inertie.Cma_surf * a_Agr;
                l_COMETH_Data_Inertie.Ama = a_RT_Data_Inertie.Ama_surf * a_Agr;
            }

            #endregion

            // The sequential day count is always the engine constant, whatever the mode or input.
            l_COMETH_Data_Inertie.Nbj_seq = COMETH_Constantes.Nbj_seq_conventionnel;

            //Vérification des relations

            if (l_Type_Inertie_Sequentielle != E_Inertie_Sequentielle.Tres_Lourde)
            {
                // These checks are skipped for a Tres_Lourde sequential class. They require Ams ≤
                // Amq and Cms ≥ Cmq, and the exception carries the input object and the field name
                // to report. For example, daily Legere (260, 3.0) with sequential Moyenne (260,
                // 2.5) passes.
                if (l_COMETH_Data_Inertie.Amq < l_COMETH_Data_Inertie.Ams)
                    throw new InputDataException("Inertie du groupe (index: " + a_RT_Data_Inertie.Index +", nom: "+a_RT_Data_Inertie.Name+ "): la surface d'échange au sens de l'inertie quotidienne est inférieure à celle de l'inertie séquentielle. Modifier la valeur de Type_Inertie_Sequentielle ou de Ams_surf.", a_RT_Data_Inertie, "Ams_surf");

                if (l_COMETH_Data_Inertie.Cmq > l_COMETH_Data_Inertie.Cms)
                    throw new InputDataException("Inertie du groupe (index: " + a_RT_Data_Inertie.Index + ", nom: " + a_RT_Data_Inertie.Name + "): la capacité thermique quotidienne est supérieure à la capacité thermique séquentielle. Modifier la valeur de Type_Inertie_Sequentielle ou de Cms_surf.", a_RT_Data_Inertie, "Cms_surf");

            }

            //Cs séquentiel<Ca annuel
            if (l_Type_Inertie_Annuelle != E_Inertie_Annuelle.Tres_Lourde)
            {
                // These checks are skipped for a Tres_Lourde annual class and hold trivially for
                // Lourde, since it copies the sequential pair. Otherwise they require Ama ≤ Ams
                // and Cma ≥ Cms.
                if (l_COMETH_Data_Inertie.Ams < l_COMETH_Data_Inertie.Ama)
                    throw new InputDataException("Inertie du groupe (index: " + a_RT_Data_Inertie.Index + ", nom: " + a_RT_Data_Inertie.Name + "): la surface d'échange au sens de l'inertie séquentielle est inférieure à celle de l'inertie annuelle. Modifier la valeur de Type_Inertie_Anuelle ou de Ama_surf.", a_RT_Data_Inertie, "Ama_surf");

                if (l_COMETH_Data_Inertie.Cms > l_COMETH_Data_Inertie.Cma)
                    throw new InputDataException("Inertie du groupe (index: " + a_RT_Data_Inertie.Index + ", nom: " + a_RT_Data_Inertie.Name + "): la capacité thermique séquentielle est supérieure à la capacité thermique annuelle. Modifier la valeur de Type_Inertie_Sequentielle ou de Ams_surf.", a_RT_Data_Inertie, "Ams_surf");
            }

            if (l_COMETH_Data_Inertie.Amq == 0)
                throw new InputDataException("Inertie du groupe (index: " + a_RT_Data_Inertie.Index + ", nom: " + a_RT_Data_Inertie.Name + "): l'inertie quotidienne est nulle. Modifier la valeur de Type_Inertie_Quotidienne ou de Amq_surf.");


            // Zero sequential or annual areas are rejected only for classes other than
            // Tres_Lourde. For example, a Custom sequential class with Ams_surf = 0 and a large
            // enough Cms_surf passes the checks above and throws here.
            if (l_COMETH_Data_Inertie.Ams == 0 && l_Type_Inertie_Sequentielle != E_Inertie_Sequentielle.Tres_Lourde)
                throw new InputDataException("Inertie du groupe (index: " + a_RT_Data_Inertie.Index + ", nom: " + a_RT_Data_Inertie.Name + "): l'inertie séquentielle est nulle. Modifier la valeur de Type_Inertie_Sequentielle ou de Ams_surf.");
            if (l_COMETH_Data_Inertie.Ama == 0 && l_Type_Inertie_Annuelle != E_Inertie_Annuelle.Tres_Lourde)
                throw new InputDataException("Inertie du groupe (index: " + a_RT_Data_Inertie.Index + ", nom: " + a_RT_Data_Inertie.Name + "):l'inertie annuelle est nulle.Modifier la valeur de Type_Inertie_Annuelle ou de Ama_surf.");

            // The caller receives a fully set inertia object; every failure path has thrown before
            // this point.
            return l_COMETH_Data_Inertie;
        }


        ///<summary>
        ///Convertit les données d'entrée maître en données d'entrée moteur pour les linéaires
        ///</summary>
        ///<param name="a_RT_Data_Lineaire">Donnée d'entrée linéaire maître</param>
        ///<param name="a_RT_Data_Simu">Donnée d'entrée simulation maître</param>
        ///<param name="aCollect_Ori_Beta">Collection des orientations, inclinaisons des parois opaques.</param>
        ///<param name="aCollect_COMETH_Data_Masque_Collection"> Collection des masque </param>


        internal COMETH.COMETH_Data_Lineaire Convert_Data_Lineaire(RT_Data_Lineaire a_RT_Data_Lineaire, RT_Data_Simu a_RT_Data_Simu, COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection, List<Double> aCollect_Ori_Alpha, List<Double> aCollect_Ori_Beta, Double aLl, Double aAlpha, Double aBeta, bool aIs_Climatise)
        {
            // A new engine linear object is created per call, and nothing from earlier calls is
            // reused.
            COMETH_Data_Lineaire l_Lineaire = new COMETH_Data_Lineaire();
            int[] l_Id_Mas = null;

            // Near masks (vertical right, vertical left, horizontal) are allowed only when aBeta
            // equals 90 exactly, so a value such as 89.9 throws. Other mask types are not
            // restricted here.
            foreach (RT_Data_Masque item in a_RT_Data_Lineaire.Masque_Collection)
            {
                if (item is RT_Data_Masque_Vert_Droite || item is RT_Data_Masque_Vert_Gauche || item is RT_Data_Masque_Horizontal)
                {
                    if (aBeta != 90)

                        throw new InputDataException("Un linéaire non vertical (Beta!=90) ne peut pas être caché par un masque proche.\nSi vous utilisez un linéaire simplifié, l'utilisation des masques n'est pas autorisé.", a_RT_Data_Lineaire);
                }

            }

            // Mask ids are produced only when a mask collection is given; otherwise Id_Mas stays
            // null. The conversion uses the aAlpha and aBeta passed in, not values from the linear
            // input.
            if (aCollect_COMETH_Data_Masque_Collection != null) l_Id_Mas = new PreproRTServiceMasque().Convert_Data_Masque(aCollect_COMETH_Data_Masque_Collection, a_RT_Data_Lineaire.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aAlpha, aBeta, a_RT_Data_Simu.Mode_Calcul_RT);

            // The orientation index is looked up from the alpha and beta lists shared with the
            // mask conversion.
            l_Lineaire.Id_Ori = new RT2012.Extensions.Outils_Data().FindOrientation(aAlpha, aBeta, aCollect_Ori_Alpha, aCollect_Ori_Beta);
            l_Lineaire.Id_Et = a_RT_Data_Lineaire.Id_Et;
            // bl is fixed at 1 for every linear.
            l_Lineaire.bl = 1;
            l_Lineaire.Id_Mas = l_Id_Mas;
            l_Lineaire.Ll = aLl;


            // In the thermal-bridge sensitivity study Psil is reduced by 20 %; for example, 0.5
            // becomes 0.4.
            if (a_RT_Data_Simu.Type_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Valeurs_Ponts_Th) l_Lineaire.Psil = 0.8 * a_RT_Data_Lineaire.Psil;
            else l_Lineaire.Psil = a_RT_Data_Lineaire.Psil;

            // Only Simplifiee gives false; any other value gives a detailed calculation.
            if (a_RT_Data_Lineaire.Is_Detail_Calcul == E_Simplifiee_Detaillee.Simplifiee) { l_Lineaire.Is_Detail_Calcul = false; }
            else { l_Lineaire.Is_Detail_Calcul = true; }

            // Linears are never vegetated, so the vegetation period is left at 0 to 0.
            l_Lineaire.Is_Vegetalise = false;
            l_Lineaire.T_Simul_Deb_V = 0;
            l_Lineaire.T_Simul_Fin_V = 0;

            // For modes B and C this sets the yearly factor, and the chain below sets the same
            // value again together with the summer factor.
            if (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculB || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculC)
            {
                l_Lineaire.Sfl_NonVegetalise_annee = a_RT_Data_Lineaire.Sf_cl;
            }
            // Summer and winter modes use Sf_el for both factors. CE1 uses fixed 0.02. Modes B, C,
            // D and D_CE1 use Sf_cl for the year, and for summer Sf_cl only when the mode is D or
            // D_CE1 with aIs_Climatise, Sf_el otherwise. Any other mode throws.
            if (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculE_Ete || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculE_Hiver)
            {
                l_Lineaire.Sfl_NonVegetalise_annee = a_RT_Data_Lineaire.Sf_el;
                l_Lineaire.Sfl_NonVegetalise_ete = a_RT_Data_Lineaire.Sf_el;
            }

            else if (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculE_CE1)
            {
                l_Lineaire.Sfl_NonVegetalise_annee = 0.02;
                l_Lineaire.Sfl_NonVegetalise_ete = 0.02;
            }

            else if ((a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculB)
                   || (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculC)
                   || (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculD)
                   || (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculD_CE1))
            {
                l_Lineaire.Sfl_NonVegetalise_annee = a_RT_Data_Lineaire.Sf_cl;

                // For example, CalculD without air conditioning gives a yearly factor of Sf_cl and
                // a summer factor of Sf_el, while CalculC gives Sf_el for summer even with
                // aIs_Climatise set.
                if (((a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculD)
                    || (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculD_CE1))
                    & aIs_Climatise)
                {
                    l_Lineaire.Sfl_NonVegetalise_ete = a_RT_Data_Lineaire.Sf_cl;
                }
                else
                {
                    l_Lineaire.Sfl_NonVegetalise_ete = a_RT_Data_Lineaire.Sf_el;
                }
            }

            else throw new InputDataException("Mode de calcul non supporté");

            // The vegetated solar factors are fixed at 0.01 for every mode.
            l_Lineaire.Sfl_Vegetalise_annee = 0.01;
            l_Lineaire.Sfl_Vegetalise_ete = 0.01;



            return l_Lineaire;


        }

        ///<summary>
        ///Convertit les données d'entrée maître en données d'entrée moteur pour les parois opaques
        ///</summary>
        ///<param name="a_RT_Data_Paroi">Donnée d'entrée paroi opaque maître</param>
        ///<param name="a_RT_Data_Simu">Donnée d'entrée simulation maître</param>
        ///<param name="aCollect_COMETH_Data_Masque_Collection"> Collection des masque </param>
        ///<param name="aCollect_Ori_Beta">Collection des orientations, inclinaisons des parois opaques.</param>

        internal COMETH.COMETH_Data_Paroi_Opaque Convert_Data_Paroi_Opaque(RT_Data_Paroi_Opaque a_RT_Data_Paroi, RT_Data_Simu a_RT_Data_Simu, COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection, List<Double> aCollect_Ori_Alpha, List<Double> aCollect_Ori_Beta, bool aIs_Climatise)
        {
            // The index is copied first so the new object can be tied back to its input wall.
            COMETH_Data_Paroi_Opaque l_Paroi = new COMETH_Data_Paroi_Opaque();
            l_Paroi.Index = a_RT_Data_Paroi.Index;
            int[] l_Id_Mas = null;

            // The same near-mask rule as for linears applies, tested against the wall's own Beta.
            foreach (RT_Data_Masque item in a_RT_Data_Paroi.Masque_Collection)
            {
                if (item is RT_Data_Masque_Vert_Droite || item is RT_Data_Masque_Vert_Gauche || item is RT_Data_Masque_Horizontal)
                {
                    if (a_RT_Data_Paroi.Beta != 90)
                        throw new InputDataException("Une paroi opaque non verticale (Beta!=90) ne peut pas être cachée par un masque proche.", a_RT_Data_Paroi);
                }
            }

            // Unlike the linear case, the mask conversion uses the wall's own Alpha and Beta.
            if (aCollect_COMETH_Data_Masque_Collection != null) l_Id_Mas = new PreproRTServiceMasque().Convert_Data_Masque(aCollect_COMETH_Data_Masque_Collection, a_RT_Data_Paroi.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, a_RT_Data_Paroi.Alpha, a_RT_Data_Paroi.Beta, a_RT_Data_Simu.Mode_Calcul_RT);


            l_Paroi.Id_Ori = new RT2012.Extensions.Outils_Data().FindOrientation(a_RT_Data_Paroi.Alpha, a_RT_Data_Paroi.Beta, aCollect_Ori_Alpha, aCollect_Ori_Beta);

            // The Rf_* values are the wall's own resistances, and the Uk_* values are the
            // transmittances rebuilt for each inclination band.
            double Rf_vert = 0.0;
            double Rf_inc_pmoins = 0.0;
            double Rf_inc_pplus = 0.0;
            double Rf_hor = 0.0;

            double Uk_vert = 0.0;
            double Uk_inc_pmoins = 0.0;
            double Uk_inc_pplus = 0.0;

            double Ukb = 0.0;

            #region Calcul des Uk
            // Both U-value sensitivity studies lower Uk by 10 %; for example, 0.5 becomes 0.45.
            if (a_RT_Data_Simu.Type_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Valeurs_U || a_RT_Data_Simu.Type_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Valeurs_U)
            {
                Ukb = 0.9 * a_RT_Data_Paroi.Uk;
            }
            else
            {
                Ukb = a_RT_Data_Paroi.Uk;
            }
            // The interior plus exterior surface resistance for the declared flux direction is
            // removed: 0.21 for downward, 0.14 for upward, 0.17 for vertical. Any other enum value
            // leaves Rf_hor at 0. A Uk of 0 gives an infinite Rf and, below, Uk values of 0.
            switch (a_RT_Data_Paroi.Type_Paroi_Inclk)
            {
                case E_Type_Paroi_Inclk.Paroi_Horizontale_Flux_Des:
                    Rf_hor = (1 / Ukb) - 0.21;
                    break;

                case E_Type_Paroi_Inclk.Paroi_Horizontale_Flux_Asc:
                    Rf_hor = (1 / Ukb) - 0.14;
                    break;

                case E_Type_Paroi_Inclk.Parois_Verticale:
                    Rf_hor = (1 / Ukb) - 0.17;
                    break;
            }
            // The same resistance is reused for all three directions, and each direction's surface
            // resistance is added back. For example, a vertical wall with Uk 0.5 gives Rf 1.83,
            // Uk_vert 0.5, Uk_inc_pmoins 1/1.97 ≈ 0.508 and Uk_inc_pplus 1/2.04 ≈ 0.490.
            Rf_vert = Rf_hor;
            Rf_inc_pmoins = Rf_hor;
            Rf_inc_pplus = Rf_hor;

            Uk_vert = 1.0 / (Rf_vert + 0.17);
            Uk_inc_pmoins = 1.0 / (Rf_inc_pmoins + 0.14);
            Uk_inc_pplus = 1.0 / (Rf_inc_pplus + 0.21);

            // Beta from 0 to 30 takes the Uk_inc_pmoins value, 60 to 120 the vertical value, and
            // 150 to 180 the Uk_inc_pplus value. The two bands in between interpolate linearly,
            // meeting the neighbouring values exactly at 30, 60, 120 and 150. For example, Beta 45
            // with the figures above gives about 0.504. A Beta outside 0 to 180 leaves Uk_Beta
            // unset.
            if (a_RT_Data_Paroi.Beta < 30 && a_RT_Data_Paroi.Beta >= 0)
                l_Paroi.Uk_Beta = Uk_inc_pmoins;
            else if (a_RT_Data_Paroi.Beta < 60 && a_RT_Data_Paroi.Beta >= 30)
                l_Paroi.Uk_Beta = ((Uk_vert - Uk_inc_pmoins) * a_RT_Data_Paroi.Beta + (60.0 * Uk_inc_pmoins - 30.0 * Uk_vert)) * (1.0 / 30.0);
            else if (a_RT_Data_Paroi.Beta < 120 && a_RT_Data_Paroi.Beta >= 60)
                l_Paroi.Uk_Beta = Uk_vert;
            else if (a_RT_Data_Paroi.Beta < 150 && a_RT_Data_Paroi.Beta >= 120)
                l_Paroi.Uk_Beta = ((Uk_inc_pplus - Uk_vert) * a_RT_Data_Paroi.Beta + (150.0 * Uk_vert - 120.0 * Uk_inc_pplus)) * (1.0 / 30.0);
            else if (a_RT_Data_Paroi.Beta <= 180 && a_RT_Data_Paroi.Beta >= 150)
                l_Paroi.Uk_Beta = Uk_inc_pplus;

            #endregion
            // In modes B, C, D and D_CE1 the yearly factors are the Sf_ck and Sfc_Vk values. The
            // summer factors switch to Sf_ek and Sfe_Vk only for D or D_CE1 with aIs_Climatise.
            if (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculB || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculC || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculD || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculD_CE1)
            {
                if (((a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculD) || (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculD_CE1)) & aIs_Climatise)
                {
                    l_Paroi.Sfk_annee = a_RT_Data_Paroi.Sf_ck;
                    l_Paroi.Sfk_ete = a_RT_Data_Paroi.Sf_ek;
                    l_Paroi.Sf_Vk_annee = a_RT_Data_Paroi.Sfc_Vk;
                    l_Paroi.Sf_Vk_ete = a_RT_Data_Paroi.Sfe_Vk;
                }
                else
                {
                    l_Paroi.Sfk_annee = a_RT_Data_Paroi.Sf_ck;
                    l_Paroi.Sfk_ete = a_RT_Data_Paroi.Sf_ck;
                    l_Paroi.Sf_Vk_annee = a_RT_Data_Paroi.Sfc_Vk;
                    l_Paroi.Sf_Vk_ete = a_RT_Data_Paroi.Sfc_Vk;
                }
            }
            else if (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculE_Ete || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculE_Hiver)
            {
                // Summer and winter modes use the Sf_ek and Sfe_Vk values for both periods. Modes
                // outside all the branches end in NotSupportedException, not InputDataException.
                l_Paroi.Sfk_annee = a_RT_Data_Paroi.Sf_ek;
                l_Paroi.Sfk_ete = a_RT_Data_Paroi.Sf_ek;
                l_Paroi.Sf_Vk_annee = a_RT_Data_Paroi.Sfe_Vk;
                l_Paroi.Sf_Vk_ete = a_RT_Data_Paroi.Sfe_Vk;
            }

            else if (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.CalculE_CE1)
            {
                if (l_Paroi.Type_Paroi_Inclk != E_Type_Paroi_Inclk.Paroi_Horizontale_Flux_Des)
                {
                    l_Paroi.Sfk_annee = 0.02;
                    l_Paroi.Sfk_ete = 0.02;
                    l_Paroi.Sf_Vk_annee = 0.02;
                    l_Paroi.Sf_Vk_ete = 0.02;
                }
                else
                {
                    l_Paroi.Sfk_annee = 0.00;
                    l_Paroi.Sfk_ete = 0.00;
                    l_Paroi.Sf_Vk_annee = 0.00;
                    l_Paroi.Sf_Vk_ete = 0.00;
                }
            }
            else throw new NotSupportedException("Mode de calcul non supporté");


            // The remaining input fields are copied after the mode-dependent ones; Id_Mas may be
            // null when no mask collection was given.
            l_Paroi.Id_Et = a_RT_Data_Paroi.Id_Et;
            l_Paroi.Ak = a_RT_Data_Paroi.Ak;
            l_Paroi.Alpha = a_RT_Data_Paroi.Alpha;
            l_Paroi.Beta = a_RT_Data_Paroi.Beta;
            l_Paroi.Id_Mas = l_Id_Mas;
            l_Paroi.Type_Paroi_Inclk = a_RT_Data_Paroi.Type_Paroi_Inclk;
            // Only Oui marks the wall as vegetated; any other value gives false.
            l_Paroi.Is_Vegetalise = a_RT_Data_Paroi.Is_Vegetalise == RT_Oui_Non.Oui;
            l_Paroi.T_Simul_Deb_V = a_RT_Data_Paroi.T_Simul_Deb_V;
            l_Paroi.T_Simul_Fin_V = a_RT_Data_Paroi.T_Simul_Fin_V;

            // The returned wall carries Uk_Beta, the solar factors, the orientation and the mask
            // ids computed above.
            return l_Paroi;

        }

        #endregion


        #endregion
    }
}
