/*
 * Writes the hourly outputs of simulated objects to semicolon-separated text files. Each
 * Send_To_Output overload fills a list of dureeSimul + 4 line buffers and opens an "NF"-prefixed
 * file through TryCatchOpenStreanWriter. WriteSortie, and for some overloads
 * WriteSortiesCadenceur, then append columns for the object and its child collections, and every
 * buffer is written as one line before the file is closed. In this layout rows 0 to 3 are shared
 * headers and each later row is one simulated hour, so every writer must append exactly one cell
 * per row for each column it adds. The parking and lift overloads also write a second file under
 * the plain file name, with one row per hour.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Reflection;
using RentaRo;
using COMETH.Moteur;
using COMETH.Data;
using System.IO;
using System.Threading;
using System.ComponentModel.Composition;
using RT2012.Extensions;
using RT2012.Extensions.Enums;

using COMETH.Data.Sortie;
using COMETH.Data.Sortie.Data_Parking;
using COMETH.Data.Sortie.Pv.Data_Onduleur;
using COMETH.Data.Sortie.Bat.Data_Projet;
using COMETH.Data.Sortie.Bat.Data_Batiment;
using COMETH.Data.Sortie.Bat.Data_Ascenseur;
using COMETH.Data.Sortie.Bat.Data_Zone;
using COMETH.Data.Sortie.Bat.Data_Groupe;
using COMETH.Data.Sortie.Bat.Data_Espace_Tampon;
using COMETH.Data.Sortie.Bat.Data_Paroi_Opaque;
using COMETH.Data.Sortie.Bat.Data_Brasseur_Air;
using COMETH.Data.Sortie.Bat.Data_Baie;
using COMETH.Data.Sortie.Ven.Data_Puits_Climatique;
using COMETH.Data.Sortie.Ven.Data_Puits_Hydraulique;
using COMETH.Data.Sortie.Ven.Data_Ventilations_Mecaniques;
using COMETH.Data.Sortie.Ven.Grille;
using COMETH.Data.Sortie.Ecl.Data_Eclairage;
using COMETH.Data.Sortie.Emi.Data_Ventilateur_Local;
using COMETH.Data.Sortie.Sto.Data_Assemblage_Ballon_Generique;
using COMETH.Data.Sortie.Dis.Data_Distribution;
using COMETH.Data.Sortie.Gen.Data_Boucle_Solaire;
using COMETH.Moteur.Gen.Generateur;
using COMETH;
using static COMETH.COMETH_Status;



namespace RT2012.PostPro_RT
{
    /// <summary>
    /// Keeps no state between calls other than m_DLL_Directory. Each output method builds its own
    /// buffers and stream locally, so the overloads do not depend on being called in any order.
    /// </summary>
    class PostPro_COMETH: COMETH_Objet
    {
        #region Attributes
        /// <summary>
        /// Prefix joined to every file name opened or copied here by plain string concatenation. It
        /// must therefore end with a path separator, or the name is glued onto the last folder
        /// name.
        /// </summary>
        String m_DLL_Directory;
        #endregion

        #region Methods public
        /// <summary>
        /// Appends one column per exported array property of T to the rows in lNewFile. Rows 0 to 3
        /// hold the object label, the property name, the title and the unit. Row 4+h holds the
        /// value at hour h. Callers must size lNewFile to at least lDuree_Simul + 4. Every array
        /// read must have at least lDuree_Simul entries, or an index exception is thrown. Only
        /// properties carrying RentaRo_PropertyAttribute are written; all others are skipped.
        /// </summary>
        public void WriteSortie<T>(T Isortie, ref List<StringBuilder> lNewFile, int lDuree_Simul) where T : COMETH_Data_Objet_Base
        {
            #region Enumration des propriétées
            // typeof(T) is the compile-time type at the call site, not the runtime type of
            // Isortie. A caller that passes a base-typed reference only gets that base type's
            // properties, which is why callers cast ventilation items to their concrete type
            // first.
            foreach (PropertyInfo propriete in typeof(T).GetProperties())
            {
                //recupère l'attribut CSTB décrivant la donnée de sortie
                //Le simple Linq suivant réalise l'opération suivante : 
                // Check Tous les attributs de la propriété
                // where <- est un attribut RentaRo_PropertyAttribute
                // Select <- recup l'attribut
                RentaRo_PropertyAttribute prop_Attribute = Attribute.GetCustomAttributes(propriete)
                                                .Where(at => at is RentaRo_PropertyAttribute)
                                                .Select(at => at as RentaRo_PropertyAttribute)
                                                .FirstOrDefault();
                #endregion
                // The Linq query above gives null when the property has no
                // RentaRo_PropertyAttribute, so such properties add no column.
                if (prop_Attribute != null)
                {
                        // Types are compared exactly, so an array type not handled below (for
                        // example float[] or a List) matches no branch and adds no column even if
                        // it carries the attribute.
                        if (propriete.PropertyType == typeof(double[]))
                        {
                            #region WriteFileArrayDouble         
                            // Column label is the object's Name, or its runtime type name when
                            // Name is null, then ':' and its Index. For example, Name "Z1" with
                            // Index 3 gives "Z1:3".
                            lNewFile[0].Append((Isortie.Name == null ? Isortie.GetType().Name : Isortie.Name) + ":" + Isortie.Index.ToString() + ";");
                            lNewFile[1].Append(propriete.Name + ";");
                            lNewFile[2].Append(prop_Attribute.Title + ";");
                            lNewFile[3].Append(prop_Attribute.Unit + ";");
                            for (int idx = 0; idx < lDuree_Simul; idx++)
                            {
                                // The getter is invoked again for every hour, so the property must
                                // return the same array on each call for the column to be
                                // consistent.
                                MethodInfo getter = propriete.GetGetMethod();
                                lNewFile[4 + idx].Append(((double[])getter.Invoke(Isortie, null))[idx].ToString() + ";");
                            }
                            #endregion
                        }
                        else if (propriete.PropertyType == typeof(int[]))
                        {
                            #region WriteFileArrayInt         
                            // The header cells are appended in a different order than in the other
                            // branches. Each row still gets exactly one cell, so the column stays
                            // aligned.
                            lNewFile[1].Append(propriete.Name + ";");
                            lNewFile[2].Append(prop_Attribute.Title + ";");
                            lNewFile[3].Append(prop_Attribute.Unit + ";");
                            lNewFile[0].Append((Isortie.Name == null ? Isortie.GetType().Name : Isortie.Name) + ":" + Isortie.Index.ToString() + ";");
                            for (int idx = 0; idx < lDuree_Simul; idx++)
                            {
                                MethodInfo getter = propriete.GetGetMethod();
                                lNewFile[4 + idx].Append(((int[])getter.Invoke(Isortie, null))[idx].ToString() + ";");
                            }
                            #endregion
                        }
                        else if (propriete.PropertyType == typeof(bool[]))
                        {
                            #region WriteFileArrayBool         
                            lNewFile[0].Append((Isortie.Name == null ? Isortie.GetType().Name : Isortie.Name) + ":" + Isortie.Index.ToString() + ";");
                            lNewFile[1].Append(propriete.Name+ ";");
                            lNewFile[2].Append(prop_Attribute.Title + ";");
                            lNewFile[3].Append(prop_Attribute.Unit + ";");
                            for (int idx = 0; idx < lDuree_Simul; idx++)
                            {
                                MethodInfo getter = propriete.GetGetMethod();
                                lNewFile[4 + idx].Append(((bool[])getter.Invoke(Isortie, null))[idx].ToString() + ";");
                            }
                            #endregion
                        }
                        
                        else if (propriete.PropertyType == typeof(COMETH_Matrice_Consommation[]))
                        {
                            #region WriteFileMatriceConso
                            // Adds one column for every pair of E_Fonction_Generateur and
                            // E_Id_En_Gen values. The number of columns is the product of the two
                            // enum sizes, taken in the order Enum.GetValues returns.
                            foreach (E_Fonction_Generateur enumFonction in Enum.GetValues(typeof(E_Fonction_Generateur)))
                            {
                                foreach (E_Id_En_Gen enumEnergie in Enum.GetValues(typeof(E_Id_En_Gen)))
                                {
                                    lNewFile[0].Append((Isortie.Name == null ? Isortie.GetType().Name : Isortie.Name) + ":" + Isortie.Index.ToString() + ";");
                                    lNewFile[1].Append(
                                        propriete.Name + "["
                                            + enumFonction.ToString() + ","
                                            + enumEnergie.ToString() +
                                    "];");
                                    lNewFile[2].Append(
                                        prop_Attribute.Title + "{"
                                            + enumFonction.ToString() + ","
                                            + enumEnergie.ToString() +
                                    "};");
                                    lNewFile[3].Append(prop_Attribute.Unit + ";");


                                    for (int idx = 0; idx < lDuree_Simul; idx++)
                                    {
                                        MethodInfo getter = propriete.GetGetMethod();
                                        // Element idx is the consumption matrix for hour idx; it
                                        // is indexed by function and energy to give the single
                                        // value for this column.
                                        lNewFile[4 + idx].Append(((COMETH_Matrice_Consommation[])getter.Invoke(Isortie, null))[idx][enumFonction, enumEnergie].ToString() + ";");
                                    }
                                }
                            }
                            #endregion
                        }
                        else if (propriete.PropertyType == typeof(double[][]))
                        {
                            #region WriteFileArrayOfArrayDouble
                            // A jagged array gives one column per inner array. The number of inner
                            // arrays comes from the data, not from lDuree_Simul.
                            double[][] lValeurs;
                            MethodInfo getter = propriete.GetGetMethod();
                            lValeurs = (double[][])getter.Invoke(Isortie, null);
                            for (int idx = 0; idx < lValeurs.GetLength(0); idx++)
                            {
                                lNewFile[0].Append((Isortie.Name == null ? Isortie.GetType().Name : Isortie.Name) + ":" + Isortie.Index.ToString() + ";");
                                // Sub-columns are numbered from 1, so inner array 0 of property
                                // "Q" is labelled "Q 1".
                                lNewFile[1].Append(propriete.Name + " " + (idx + 1).ToString() + ";");
                                lNewFile[2].Append(prop_Attribute.Title + ";");
                                lNewFile[3].Append(prop_Attribute.Unit + ";");


                                for (int j = 0; j < lDuree_Simul; j++)
                                {
                                    // Each inner array is read for lDuree_Simul hours and must
                                    // have at least that many entries.
                                    lNewFile[4 + j].Append(lValeurs[idx][j].ToString() + ";");
                                }

                            }
                            #endregion
                        }
                        else if (propriete.PropertyType == typeof(double[,]))
                        {
                            #region WriteFileMatriceDouble
                            double[,] lValeurs;
                            MethodInfo getter = propriete.GetGetMethod();
                            // A rectangular array gives one column per index of the first
                            // dimension; the second dimension is the hour.
                            lValeurs = (double[,])getter.Invoke(Isortie, null);
                            for (int idx = 0; idx < lValeurs.GetLength(0); idx++)
                            {
                                lNewFile[0].Append((Isortie.Name == null ? Isortie.GetType().Name : Isortie.Name) + ":" + Isortie.Index.ToString() + ";");
                                lNewFile[1].Append(propriete.Name + " " + (idx + 1).ToString() + ";");
                                lNewFile[2].Append(prop_Attribute.Title + ";");
                                lNewFile[3].Append(prop_Attribute.Unit + ";");


                                for (int j = 0; j < lDuree_Simul; j++)
                                {
                                    // The second dimension must have at least lDuree_Simul
                                    // entries, or the index throws.
                                    lNewFile[4 + j].Append(lValeurs[idx,j].ToString() + ";");
                            }
                            
                            }
                            #endregion
                        }
                        else if (propriete.PropertyType.IsArray && propriete.PropertyType.GetElementType().IsEnum)
                        {
                            #region WriteFileArrayEnum         
                            // An array of any enum type lands here, because the exact-type checks
                            // above did not match it.
                            lNewFile[0].Append((Isortie.Name == null ? Isortie.GetType().Name : Isortie.Name) + ":" + Isortie.Index.ToString() + ";");
                            lNewFile[1].Append(propriete.Name + ";");
                            lNewFile[2].Append(prop_Attribute.Title + ";");
                            lNewFile[3].Append(prop_Attribute.Unit + ";");
                            for (int idx = 0; idx < lDuree_Simul; idx++)
                            {
                                MethodInfo getter = propriete.GetGetMethod();
                                // The array is read through an int[] cast, so each hour is written
                                // as the enum's numeric value, not its name.
                                lNewFile[4 + idx].Append(((int[])getter.Invoke(Isortie, null))[idx].ToString() + ";");
                            }
                            #endregion
                        }
                    }
                }
        }
        /// <summary>
        /// Adds two time-reference columns: the simulation step and the hour of day. It reads the
        /// duration itself, so the list must already hold at least Cadenceur.Duree_Simul.Valeur + 4
        /// buffers.
        /// </summary>
        private void WriteSortiesCadenceur(ref List<StringBuilder> lNewFile)
        {
            int dureeSimul = Cadenceur.Duree_Simul.Valeur;

            lNewFile[0].Append("Cadenceur;");
            lNewFile[1].Append("T_simul;");
            lNewFile[2].Append("Pas de temps horaire;");
            lNewFile[3].Append("h;");
            for (int i = 0; i < dureeSimul; i++)
            {
                // T_simul counts steps from 0, so hour row 4 + i holds i.
                lNewFile[4 + i].Append(i.ToString() + ";");
            }

            lNewFile[0].Append("Cadenceur;");
            lNewFile[1].Append("Heure_hiver;");
            lNewFile[2].Append("Heure légale d'hiver;");
            lNewFile[3].Append("h;");
            for (int i = 0; i < dureeSimul; i++)
            {
                // Both parts compute (i mod 24 + 1) mod 24. For example, i = 0 gives 1, i = 22
                // gives 23, i = 23 gives 24 - 24 = 0 and i = 24 gives 1 again. The hour wraps to 0
                // at the last step of each day.
                int HS_hiver = i - 24 * (i / 24) + 1 - (i - 24 * (i / 24) + 1) / 24 * 24;
                lNewFile[4 + i].Append(HS_hiver.ToString() + ";");
            }
        }
        #endregion

        #region Send_To_Output_Projet
        /// <summary>
        /// Writes only the inverter outputs of the project into a single "NF" file, one group of
        /// columns per inverter in collection order.
        /// </summary>
        private void Send_To_Output_Projet(COMETH_Data_Sortie_Projet aProjet, string aFileName)
        {
            // The same duration sizes the buffers and limits WriteSortie's hour loop. This keeps
            // the two consistent, as long as Cadenceur.Duree_Simul does not change during the
            // call.
            int dureeSimul = Cadenceur.Duree_Simul.Valeur;
            StreamWriter File = null;

            StringBuilder curLine = new StringBuilder();

            // The capacity only reserves space. The loop below actually adds the dureeSimul + 4
            // empty buffers that WriteSortie indexes, because an empty List indexed at 0 would
            // throw.
            List<StringBuilder> lNewFile = new List<StringBuilder>(dureeSimul + 4);
            for (int i = 0; i < dureeSimul + 4; i++) lNewFile.Add(new StringBuilder());

            // Blocks, retrying every second, until the file can be opened. Nothing is written
            // until the open succeeds.
            TryCatchOpenStreanWriter(new StringBuilder("NF" + aFileName), Encoding.UTF8, ref File);
            #region Projet
            foreach (COMETH_Data_Sortie_Onduleur item in aProjet.Data_Sortie_Onduleur_Collection) 
                WriteSortie(item, ref lNewFile,dureeSimul);

            #endregion

            #region Write data
            // Each buffer becomes one text line, so the file has four header lines followed by one
            // line per hour.
            for (int idx = 0; idx < dureeSimul + 4; idx++)
            {
                File.WriteLine(lNewFile[idx].ToString());
            }
            #endregion

            #region Close
            // Flush and Close release the file so it can be reopened or read by other programs.
            File.Flush();
            File.Close();
            #endregion
        }
        #endregion

        #region Send_To_Output
        /// <summary>
        /// Writes two files: the column layout built by WriteSortie under "NF" + aFileName, and a
        /// fixed three-column table under aFileName.
        /// </summary>
        public void Send_To_Output(COMETH_Data_Sortie_Parking aParking, string aFileName)
        {
            int dureeSimul = Cadenceur.Duree_Simul.Valeur;
            StreamWriter File = null;
            StreamWriter NewFile = null;

            TryCatchOpenStreanWriter(new StringBuilder(aFileName), Encoding.UTF8, ref File);
            // Both files are opened before anything is written. The plain file stays open while
            // the "NF" file is filled and closed.
            TryCatchOpenStreanWriter(new StringBuilder("NF" + aFileName), Encoding.UTF8, ref NewFile);

            StringBuilder curLine = new StringBuilder();

            List<StringBuilder> lNewFile = new List<StringBuilder>(dureeSimul + 4);
            for (int i = 0; i < dureeSimul + 4; i++) lNewFile.Add(new StringBuilder());

            #region Parking
            // The parking is the only object in this file; no Cadenceur columns are added.
            WriteSortie(aParking, ref lNewFile, dureeSimul);
            #endregion

            #region Write data
            for (int idx = 0; idx < dureeSimul + 4; idx++)
            {
                NewFile.WriteLine(lNewFile[idx].ToString());
            }
            #endregion



            #region Close
            NewFile.Flush();
            NewFile.Close();
            #endregion

            #region HeadLine
            // The header names the columns written below: step index, then the two parking series.
            curLine.Append("Tsimul;");
            curLine.Append("Pec_app;");
            curLine.Append("Pvent;");
            File.WriteLine(curLine);
            // Clearing the builder after each line lets one StringBuilder serve every row.
            curLine.Remove(0, curLine.Length);
            #endregion
            #region WriteData
            for (int curIdx = 0; curIdx < dureeSimul; curIdx++)
            {
                curLine.Append(curIdx.ToString() + ";");
                // O_Pec_app and O_Pvent are read directly and must each have at least dureeSimul
                // entries.
                curLine.Append(aParking.O_Pec_app[curIdx].ToString() + ";");
                curLine.Append(aParking.O_Pvent[curIdx].ToString() + ";");
                File.WriteLine(curLine);
                curLine.Remove(0, curLine.Length);
            }
            #endregion
            #region Close
            File.Flush();
            File.Close();
            #endregion
        }
        /// <summary>
        /// Columns are written in this order: the building, then its inverters, then its buffer
        /// spaces, each collection in its own enumeration order.
        /// </summary>
        public void Send_To_Output(COMETH_Data_Sortie_Batiment aBatiment, string aFileName)
        {
            int dureeSimul = Cadenceur.Duree_Simul.Valeur;
            StreamWriter File = null;


            TryCatchOpenStreanWriter(new StringBuilder("NF" + aFileName), Encoding.UTF8, ref File);


            List<StringBuilder> lNewFile = new List<StringBuilder>(dureeSimul + 4);
            for (int i = 0; i < dureeSimul + 4; i++) lNewFile.Add(new StringBuilder());

            #region Bâtiment
            WriteSortie(aBatiment, ref lNewFile,dureeSimul);
            #endregion
            #region Onduleurs
            // Each collection item is passed with the collection's element type as T, so that
            // type's attributed properties become columns.
            foreach (COMETH_Data_Sortie_Onduleur item in aBatiment.Data_Sortie_Onduleur_Collection)
                WriteSortie(item, ref lNewFile, dureeSimul);
            #endregion
            #region Espace_tampon
            foreach (COMETH_Data_Sortie_Espace_Tampon item in aBatiment.Data_Sortie_Espace_Tampon_Collection)
                WriteSortie(item, ref lNewFile, dureeSimul);
            #endregion

            #region Write data
            for (int idx = 0; idx < dureeSimul + 4; idx++)
            {
                File.WriteLine(lNewFile[idx].ToString());
            }
            #endregion

            #region Close
            File.Flush();
            File.Close();
            #endregion
        }
        /// <summary>
        /// Same two-file pattern as the parking overload. The "NF" file also carries the Cadenceur
        /// columns, and the plain file holds the step index and O_Pcab.
        /// </summary>
        public void Send_To_Output(COMETH_Data_Sortie_Ascenseur aAscenseur, string aFileName)
        {
            int dureeSimul = Cadenceur.Duree_Simul.Valeur;

            StreamWriter File = null;
            StreamWriter NewFile = null;

            TryCatchOpenStreanWriter(new StringBuilder(aFileName), Encoding.UTF8, ref File);
            TryCatchOpenStreanWriter(new StringBuilder("NF" + aFileName), Encoding.UTF8, ref NewFile);

            StringBuilder curLine = new StringBuilder();

            List<StringBuilder> lNewFile = new List<StringBuilder>(dureeSimul + 4);
            for (int i = 0; i < dureeSimul + 4; i++) lNewFile.Add(new StringBuilder());


            #region Ascenseurs + Cadenceur
            // Written first, so the time columns are the leftmost ones and the lift's columns
            // follow.
            WriteSortiesCadenceur(ref lNewFile);
            WriteSortie(aAscenseur, ref lNewFile, dureeSimul);
            #endregion

            #region Write data
            for (int idx = 0; idx < dureeSimul + 4; idx++)
            {
                NewFile.WriteLine(lNewFile[idx].ToString());
            }
            #endregion

            #region Close
            NewFile.Flush();
            NewFile.Close();
            #endregion

            #region HeadLine
            curLine.Append("Tsimul;");
            curLine.Append("Pcab;");
            File.WriteLine(curLine);
            curLine.Remove(0, curLine.Length);
            #endregion
            #region WriteData
            for (int curIdx = 0; curIdx < dureeSimul; curIdx++)
            {
                curLine.Append(curIdx.ToString() + ";");
                // O_Pcab must have at least dureeSimul entries.
                curLine.Append(aAscenseur.O_Pcab[curIdx].ToString() + ";");
                File.WriteLine(curLine);
                curLine.Remove(0, curLine.Length);
            }
            #endregion
            #region Close
            File.Flush();
            File.Close();
            #endregion
        }
        /// <summary>
        /// Writes the zone's own outputs, then its climatic wells, ventilation units and hydraulic
        /// wells, into one "NF" file without Cadenceur columns.
        /// </summary>
        public void Send_To_Output(COMETH_Data_Sortie_Zone aZone, string aFileName)
        {
            int dureeSimul = Cadenceur.Duree_Simul.Valeur;

            StreamWriter NewFile = null;

            TryCatchOpenStreanWriter(new StringBuilder("NF" + aFileName), Encoding.UTF8, ref NewFile);


            List<StringBuilder> lNewFile = new List<StringBuilder>(dureeSimul + 4);
            for (int i = 0; i < dureeSimul + 4; i++) lNewFile.Add(new StringBuilder());

            #region Zone_Thermique

            #region Tout le reste
            WriteSortie(aZone,ref lNewFile,dureeSimul);

            foreach (COMETH_Data_Sortie_Puits_Climatique item in aZone.Data_Puits_Climatique_Sortie_Collection)
                WriteSortie(item, ref lNewFile, dureeSimul);
            // The collection is typed to the NORBEMEX base. Each item is cast to its concrete type
            // so that WriteSortie, which reflects over T, sees the derived properties.
            foreach (NORBEMEX_Data_Sortie_Ventilation_Mecanique item in aZone.Data_Ventilation_Mecanique_Sortie_Collection)
            {
                // Items of any other NORBEMEX subclass match neither test and are left out of the
                // file.
                if (item is COMETH_Data_Sortie_Ventilation_Mecanique)
                {
                    WriteSortie((item as COMETH_Data_Sortie_Ventilation_Mecanique), ref lNewFile, dureeSimul);
                    
                } else
                if (item is COMETH_Data_Sortie_Ventilation_Naturelle_Hybride)
                {
                    WriteSortie((item as COMETH_Data_Sortie_Ventilation_Naturelle_Hybride), ref lNewFile, dureeSimul);
                }
            }
            foreach (COMETH_Data_Sortie_Puits_Hydraulique item in aZone.Data_Puits_Hydraulique_Sortie_Collection)
                WriteSortie(item, ref lNewFile, dureeSimul);
            #endregion

            #region Write data
            for (int idx = 0; idx < dureeSimul + 4; idx++)
            {
                NewFile.WriteLine(lNewFile[idx].ToString());
            }
            #endregion

            #region Close
            NewFile.Flush();
            NewFile.Close();
            #endregion

            #endregion
        }
        /// <summary>
        /// Adds the Cadenceur columns, then the group, its grilles, bays, opaque walls, air
        /// stirrers, local fans and lighting. Column order follows the order of the calls.
        /// </summary>
        public void Send_To_Output(COMETH_Data_Sortie_Groupe aGroupe, string aFileName)
        {
            int dureeSimul = Cadenceur.Duree_Simul.Valeur; ;
            StreamWriter NewFile = null;

            TryCatchOpenStreanWriter(new StringBuilder("NF" + aFileName), Encoding.UTF8, ref NewFile);


            List<StringBuilder> lNewFile = new List<StringBuilder>(dureeSimul + 4);
            for (int i = 0; i < dureeSimul + 4; i++) lNewFile.Add(new StringBuilder());

            #region Group
            #region Cadenceur
            // Time columns come first, so every later object's columns sit to their right.
            WriteSortiesCadenceur(ref lNewFile);
            #endregion
            #region Groupe
            WriteSortie(aGroupe, ref lNewFile, dureeSimul);
            #endregion
            #region Grilles
            foreach (COMETH_Data_Sortie_Grille item in aGroupe.Data_Sortie_Grille_Collection)
                WriteSortie(item, ref lNewFile, dureeSimul);
            #endregion
            #region Baies
            // Bays are written in collection order, each with its own label "Name:Index".
            foreach (COMETH_Data_Sortie_Baie item in aGroupe.Data_Sortie_Baie_Collection)
            {
                WriteSortie(item, ref lNewFile, dureeSimul);
            }
            #endregion
            #region POpaques
            foreach (COMETH_Data_Sortie_Paroi_Opaque item in aGroupe.Data_Sortie_Paroi_Opaque_Collection)
            {
                WriteSortie(item, ref lNewFile,dureeSimul);
            }
            #endregion

            #region Groupe
            WriteSortie(aGroupe, ref lNewFile, dureeSimul);
            #endregion
            #region Brasseurs
            foreach (COMETH_Data_Sortie_Brasseur_Air item in aGroupe.Data_Sortie_Brasseur_Air_Collection)
            {
                WriteSortie(item, ref lNewFile, dureeSimul);
            }
            #endregion
            #region Ventilateur_Local
            foreach (COMETH_Data_Sortie_Ventilateur_Local item in aGroupe.Data_Sortie_Ventilateur_Local_Collection)
                WriteSortie(item, ref lNewFile, dureeSimul);
            #endregion
            #region Eclairages
            foreach (COMETH_Data_Sortie_Eclairage item in aGroupe.Data_Sortie_Eclairage_Collection)
                WriteSortie(item, ref lNewFile, dureeSimul);
            #endregion

            #region Write data
            for (int idx = 0; idx < dureeSimul + 4; idx++)
            {
                NewFile.WriteLine(lNewFile[idx].ToString());
            }
            #endregion

            #region Close
            NewFile.Flush();
            NewFile.Close();
            #endregion

            #endregion
        }
        /// <summary>
        /// Unlike the other overloads, it builds its own file name from the object's Name and Index
        /// instead of taking one from the caller.
        /// </summary>
        private void Send_To_Output(COMETH_Data_Sortie_PCAD aPCAD)
        {
            // For Name "P" and Index 2 the opened file is "NFCOMETH_PCAD_P_2.csv", because "NF" is
            // prefixed below.
            StringBuilder FileName = new StringBuilder("COMETH_PCAD_");
            FileName.Append(aPCAD.Name + "_" + aPCAD.Index.ToString());
            FileName.Append(".csv");

            StreamWriter NewFile = null;


            int dureeSimul = Cadenceur.Duree_Simul.Valeur;

            TryCatchOpenStreanWriter(new StringBuilder("NF" + FileName), Encoding.UTF8, ref NewFile);

            List<StringBuilder> lNewFile = new List<StringBuilder>(dureeSimul + 4);
            for (int i = 0; i < dureeSimul + 4; i++) lNewFile.Add(new StringBuilder());


            #region PCAD
            #region Cadenceur
            WriteSortiesCadenceur(ref lNewFile);
            #endregion
            #region PCAD
            WriteSortie(aPCAD, ref lNewFile, dureeSimul);
            #endregion
            #region Boucle
            // The solar loop is a single object, not a collection, so it adds just one group of
            // columns.
            WriteSortie(aPCAD.Data_Sortie_Boucle_Solaire, ref lNewFile, dureeSimul);
            #endregion
            #region Ballons + IGs
            // Each tank's columns are followed directly by those of its ECS intergroup
            // distributions, so tanks and their distributions alternate in the file.
            foreach (COMETH_Data_Sortie_Ballon_PCAD ball in aPCAD.Data_Sortie_Ballon_Distribution_PCAD_Collection)
            {
                WriteSortie(ball.Data_Sortie_Assemblage_Ballon_Generique, ref lNewFile, dureeSimul);
                foreach (COMETH_Data_Sortie_Distribution_Intergroupe item in ball.Data_Sortie_Distribution_Intergroupe_ECS_Collection)
                    WriteSortie(item, ref lNewFile, dureeSimul);
            }
            #endregion

            #region Write data
            for (int idx = 0; idx < dureeSimul + 4; idx++)
            {
                NewFile.WriteLine(lNewFile[idx].ToString());
            }
            #endregion

            #region Close
            NewFile.Flush();
            NewFile.Close();
            #endregion
            #endregion
        }

        /// <summary>
        /// Writes one ventilation object, after the Cadenceur columns, into its own "NF" file.
        /// </summary>
        public void Send_To_Output(NORBEMEX_Data_Sortie_Ventilation_Mecanique aVentMeca, string aFileName)
        {
            int dureeSimul = Cadenceur.Duree_Simul.Valeur; ;
            StreamWriter NewFile = null;

            TryCatchOpenStreanWriter(new StringBuilder("NF" + aFileName), Encoding.UTF8, ref NewFile);


            List<StringBuilder> lNewFile = new List<StringBuilder>(dureeSimul + 4);
            for (int i = 0; i < dureeSimul + 4; i++) lNewFile.Add(new StringBuilder());

            #region Ventil_Meca + Cadenceur
            #region Cadenceur
            WriteSortiesCadenceur(ref lNewFile);
            #endregion
            #region Ventil_Meca
            // The two type tests are independent. An object of neither concrete type yields a file
            // with only the two Cadenceur columns.
            if (aVentMeca is COMETH_Data_Sortie_Ventilation_Mecanique)
                WriteSortie((aVentMeca as COMETH_Data_Sortie_Ventilation_Mecanique), ref lNewFile, dureeSimul);

            if (aVentMeca is COMETH_Data_Sortie_Ventilation_Naturelle_Hybride)
                WriteSortie((aVentMeca as COMETH_Data_Sortie_Ventilation_Naturelle_Hybride), ref lNewFile, dureeSimul);
            #endregion

            #region Write data
            for (int idx = 0; idx < dureeSimul + 4; idx++)
            {
                NewFile.WriteLine(lNewFile[idx].ToString());
            }
            #endregion

            #region Close
            NewFile.Flush();
            NewFile.Close();
            #endregion
            #endregion
        }
        #endregion

        #region Méthodes Putils Privées
        /// <summary>
        /// Retries without limit, once per second, until the file can be opened for overwrite in
        /// UTF-8. Each I/O failure raises a status asking the user to close the file; a missing
        /// directory or drive, a too long path and any other exception propagate.
        /// </summary>
        private void TryCatchOpenStreanWriter(StringBuilder a_FileName, Encoding a_Encoding, ref StreamWriter a_Stream)
        {
            // Loops until the constructor succeeds; the return leaves both the loop and the method
            // with a_Stream set.
            while (true)
            {
                try
                {
                    // The false argument means truncate: an existing file is overwritten, not
                    // appended to.
                    a_Stream = new StreamWriter(m_DLL_Directory + a_FileName.ToString(), false, a_Encoding);
                    return;
                }
                catch (IOException e)
                {
                    // These three are IOException subclasses that waiting cannot fix, so they are
                    // rethrown unchanged with throw. Other IOExceptions, such as a file held open
                    // by another program, lead to a retry.
                    if (e is DirectoryNotFoundException || e is DriveNotFoundException || e is PathTooLongException)
                        throw;
                    // Raises a status asking for the named file to be closed; the full path with
                    // m_DLL_Directory is not shown.
                    Status.Declenche_Status("Veuillez fermer le fichier " + a_FileName.ToString());
                    // Waits one second before the next attempt, so a file held open elsewhere is
                    // retried about once per second.
                    Thread.Sleep(1000);
                }
            }
        }
        /// <summary>
        /// Retries on any exception: it overwrites the target copy and waits one second between
        /// attempts for as long as the copy fails.
        /// </summary>
        private void TryCatchCopy(string aFileFullName, string aCopyName)
        {
            // The true argument lets File.Copy replace an existing copy, so only a locked file or
            // another failure leads to a retry.
            try
            {
                File.Copy(m_DLL_Directory + aFileFullName, m_DLL_Directory + aCopyName, true);
            }
            catch
            {
                Status.Declenche_Status("Veuillez fermer le fichier " + aCopyName.ToString());
                Thread.Sleep(1000);
                // Retries by calling itself with the same names after the delay. It returns only
                // once a copy succeeds.
                TryCatchCopy(aFileFullName, aCopyName);
            }
        }
        #endregion
    }
}
