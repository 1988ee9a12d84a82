/*
 * Turns simulation result objects into semicolon-separated text files under m_DLL_Directory, with
 * one column per output series and one line per time step. Each Send_To_Output overload sizes a
 * list of Duree_Simul + 4 row builders. It may add the Cadenceur time columns through
 * WriteSortiesCadenceur, then calls WriteSortie for the main object and its child collections, so
 * column order follows call order. WriteSortie finds properties tagged with
 * RentaRo_PropertyAttribute by reflection and appends four header cells plus one value per step
 * for each column. Some overloads put the full table in an "NF"-prefixed file and a short
 * fixed-column table under the plain name.
 */
using RE2020.Core;
using RE2020.Core.Engine;
using RE2020.GARTARADecoration;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Threading;

namespace RE2020.Services.PostProcessing
{
    /// <summary>
    /// Every output file is built here in memory as row builders, then written in one pass through
    /// a writer from TryCatchOpenStreanWriter.
    /// </summary>
    class PostPro_COMETH : COMETH_Objet
    {
        #region Fields

        /// <summary>
        /// Prefix joined to file names by plain string concatenation, so it must end with a path
        /// separator to act as a directory; an empty value resolves names against the current
        /// directory.
        /// </summary>
        private string m_DLL_Directory;

		#endregion

		#region Methods
		
		/// <summary>
		/// Adds columns to the shared table for one result object. Row 0 gets the object label
		/// "Name:Index", row 1 the property name, row 2 the attribute Title, row 3 its Unit, and
		/// rows 4 to 3 + lDuree_Simul one value each. Every branch appends exactly one cell per row
		/// per column, which keeps all rows the same width. The caller must supply at least
		/// lDuree_Simul + 4 builders, and each tagged series needs at least lDuree_Simul entries
		/// along its time axis.
		/// </summary>
		public void WriteSortie<T>(T Isortie, ref List<StringBuilder> lNewFile, int lDuree_Simul) where T : COMETH_Data_Objet_Base
        {
            // Only public properties of the static type T are read, not those of the runtime type,
            // so callers pass the most derived type as T to get its extra columns. Properties
            // without RentaRo_PropertyAttribute add no column, and neither do attributed
            // properties of a type not handled below.
            foreach (PropertyInfo V_item in typeof(T).GetProperties())
            {
                // Only the first RentaRo_PropertyAttribute found on the property is used for the
                // Title and Unit headers.
                var V_propAttribute = V_item.GetCustomAttributes()
                                                .Where(at => at is RentaRo_PropertyAttribute)
                                                .Select(at => at as RentaRo_PropertyAttribute)
                                                .FirstOrDefault();
                // Type matching below is exact and done in order, so the specific array types are
                // handled before the general enum-array case at the end.
                if (V_propAttribute != null)
                {
                    // A double[] property gives one column, read at index h for each time step h.
                    if (V_item.PropertyType == typeof(double[])) // double array
                    {
                        // When Name is null the label falls back to the runtime type name, which
                        // can differ from T; for example a null-named object at Index 3 is
                        // labelled "TypeName:3".
                        lNewFile[0].Append((Isortie.Name == null ? Isortie.GetType().Name : Isortie.Name) + ":" + (Isortie.Index).ToString() + ";");
                        lNewFile[1].Append(V_item.Name + ";");
                        lNewFile[2].Append(V_propAttribute.Title + ";");
                        lNewFile[3].Append(V_propAttribute.Unit + ";");

                        for (int h = 0; h < lDuree_Simul; h++)
                        {
                            // The getter is invoked again for every step, and only element h of
                            // the returned array is written on row 4 + h.
                            MethodInfo V_methodGet = V_item.GetGetMethod();
                            lNewFile[4+h].Append(((double[])V_methodGet.Invoke(Isortie, null))[h].ToString() + ";");

                        }
                    }
                    else if (V_item.PropertyType == typeof(int[])) // int array
                    {
                        // Same single-column layout as the double case; the label cell is appended
                        // after the headers, but each row still gets exactly one cell, so
                        // alignment holds.
                        lNewFile[1].Append(V_item.Name + ";");
                        lNewFile[2].Append(V_propAttribute.Title + ";");
                        lNewFile[3].Append(V_propAttribute.Unit + ";");
                        lNewFile[0].Append((Isortie.Name == null ? Isortie.GetType().Name : Isortie.Name) + ":" + (Isortie.Index).ToString() + ";");

                        for (int h = 0; h < lDuree_Simul; h++)
                        {
                            MethodInfo V_methodGet = V_item.GetGetMethod();
                            lNewFile[4+h].Append(((int[])V_methodGet.Invoke(Isortie, null))[h].ToString() + ";");
                        }
                    }
                    else if (V_item.PropertyType == typeof(bool[])) // bool array
                    {
                        // Booleans are written through bool.ToString, so cells read "True" or
                        // "False".
                        lNewFile[0].Append((Isortie.Name == null ? Isortie.GetType().Name : Isortie.Name) + ":" + (Isortie.Index).ToString() + ";");
                        lNewFile[1].Append(V_item.Name + ";");
                        lNewFile[2].Append(V_propAttribute.Title + ";");
                        lNewFile[3].Append(V_propAttribute.Unit + ";");

                        for (int h = 0; h < lDuree_Simul; h++)
                        {
                            MethodInfo V_methodGet = V_item.GetGetMethod();
                            lNewFile[4+h].Append(((bool[])V_methodGet.Invoke(Isortie, null))[h].ToString() + ";");
                        }
                    }
                    else if (V_item.PropertyType == typeof(COMETH_Matrice_Consommation[]))
                    {
                        // Gives one column for every pair of E_Fonction_Generateur and E_Id_En_Gen
                        // values, so the column count is the product of the two enum sizes. Each
                        // hour's matrix is read through its [fonction, energy] indexer.
                        foreach (E_Fonction_Generateur V_fonction in Enum.GetValues(typeof(E_Fonction_Generateur)))
                            foreach (E_Id_En_Gen V_en in Enum.GetValues(typeof(E_Id_En_Gen))) // Colonnes
                            {
                                lNewFile[0].Append((Isortie.Name == null ? Isortie.GetType().Name : Isortie.Name) + ":" + (Isortie.Index).ToString() + ";");
                                // Row 1 uses square brackets and row 2 uses braces around the same
                                // pair, so for example a property P with values F and E gives
                                // "P[F,E]" and "Title{F,E}".
                                lNewFile[1].Append(V_item.Name + "[" + V_fonction.ToString() + "," + V_en.ToString() + "];");
                                lNewFile[2].Append(V_propAttribute.Title + "{" + V_fonction.ToString() + "," + V_en.ToString() + "};");
                                lNewFile[3].Append(V_propAttribute.Unit + ";");
                                for (int h = 0; h < lDuree_Simul; h++)
                                {
                                    MethodInfo V_methodGet = V_item.GetGetMethod();
                                    lNewFile[4 + h].Append(((COMETH_Matrice_Consommation[])V_methodGet.Invoke(Isortie, null))[h][V_fonction, V_en].ToString() + ";");
                                }
                            }
                    }
                    else if (V_item.PropertyType == typeof(COMETH_Vecteur_TelbeVan[]))
                    {
                        // Gives one column per RT_TypesPosteConsommation value, reading each
                        // hour's vector through its indexer with that value.
                        foreach (RT_TypesPosteConsommation V_conso in Enum.GetValues(typeof(RT_TypesPosteConsommation)))
                        {
                            lNewFile[0].Append((Isortie.Name == null ? Isortie.GetType().Name : Isortie.Name) + ":" + (Isortie.Index).ToString() + ";");
                            lNewFile[1].Append(V_item.Name + "[" + V_conso.ToString() + "];");
                            lNewFile[2].Append(V_propAttribute.Title + "{" + V_conso.ToString() + "};");
                            lNewFile[3].Append(V_propAttribute.Unit + ";");
                            for (int h = 0; h < lDuree_Simul; h++)
                            {
                                MethodInfo V_methodGet = V_item.GetGetMethod();
                                lNewFile[4 + h].Append(((COMETH_Vecteur_TelbeVan[])V_methodGet.Invoke(Isortie, null))[h][V_conso].ToString() + ";");
                            }
                        }
                    }
                    else if (V_item.PropertyType == typeof(double[][])) // double jagged
                    {
                        // The array is read once here, unlike the single-series branches, and each
                        // inner array becomes its own column.
                        double[][] lValeurs = (double[][])V_item.GetGetMethod().Invoke(Isortie, null);

                        // For a jagged array, GetLength(0) is the number of inner arrays; each one
                        // must hold at least lDuree_Simul values.
                        for (int i = 0; i < lValeurs.GetLength(0); i++)
                        {
                            lNewFile[0].Append((Isortie.Name == null ? Isortie.GetType().Name : Isortie.Name) + ":" + (Isortie.Index).ToString() + ";");
                            // Columns are numbered from 1 in row 1, so inner array 0 of property P
                            // is headed "P 1" and array 2 is headed "P 3".
                            lNewFile[1].Append(V_item.Name + " " + (i + 1).ToString() + ";");
                            lNewFile[2].Append(V_propAttribute.Title + ";");
                            lNewFile[3].Append(V_propAttribute.Unit + ";");

                            for (int h = 0; h < lDuree_Simul; h++)
                            {
                                lNewFile[4 + h].Append(lValeurs[i][h].ToString() + ";");
                            }
                        }
                    }
                    else if (V_item.PropertyType == typeof(string[][])) // string jagged
                    {

                        // String series are copied as they are, with no conversion; a null entry
                        // leaves an empty cell, because null + ";" is just ";".
                        string[][] lstr = (string[][])V_item.GetGetMethod().Invoke(Isortie, null);

                        for (int i = 0; i < lstr.GetLength(0); i++)
                        {
                            lNewFile[0].Append((Isortie.Name == null ? Isortie.GetType().Name : Isortie.Name) + ":" + (Isortie.Index).ToString() + ";");
                            lNewFile[1].Append(V_item.Name + " " + (i + 1).ToString() + ";");
                            lNewFile[2].Append(V_propAttribute.Title + ";");
                            lNewFile[3].Append(V_propAttribute.Unit + ";");

                            for (int h = 0; h < lDuree_Simul; h++)
                            {
                                lNewFile[4 + h].Append(lstr[i][h] + ";");
                            }
                        }
                    }
                    else if (V_item.PropertyType == typeof(double[,])) // double 2d
                    {
                        // In a two-dimensional array the first dimension selects the series and
                        // the second is time, so lValeurs[i, h] is series i at step h.
                        double[,] lValeurs = (double[,])V_item.GetGetMethod().Invoke(Isortie, null);

                        for (int i = 0; i < lValeurs.GetLength(0); i++)
                        {
                            lNewFile[0].Append((Isortie.Name == null ? Isortie.GetType().Name : Isortie.Name) + ":" + (Isortie.Index).ToString() + ";");
                            lNewFile[1].Append(V_item.Name + " " + (i + 1).ToString() + ";");
                            lNewFile[2].Append(V_propAttribute.Title + ";");
                            lNewFile[3].Append(V_propAttribute.Unit + ";");

                            for (int h = 0; h < lDuree_Simul; h++)
                            {
                                lNewFile[4 + h].Append(lValeurs[i, h].ToString() + ";");
                            }
                        }
                    }


                    else if (V_item.PropertyType.IsArray && V_item.PropertyType.GetElementType().IsEnum)
                    {
                        // Arrays of any enum element type get a single column, and their values
                        // are written as numbers through an int[] view of the getter result rather
                        // than as enum names.
                        lNewFile[0].Append((Isortie.Name == null ? Isortie.GetType().Name : Isortie.Name) + ":" + (Isortie.Index).ToString() + ";");
                        lNewFile[1].Append(V_item.Name + ";");
                        lNewFile[2].Append(V_propAttribute.Title + ";");
                        lNewFile[3].Append(V_propAttribute.Unit + ";");

                        for (int h = 0; h < lDuree_Simul; h++)
                        {
                            MethodInfo V_methodGet = V_item.GetGetMethod();
                            lNewFile[4 + h].Append(((int[])V_methodGet.Invoke(Isortie, null))[h].ToString() + ";");
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Adds two leading time columns. "T_simul" holds the step index 0 to D_Tsim - 1, and
        /// "Heure_hiver" holds the hour of day derived from it.
        /// </summary>
        private void WriteSortiesCadenceur(ref List<StringBuilder> lNewFile)
        {
            // The simulation length read here drives how many value rows are filled; it must match
            // the length the caller used to size lNewFile.
            int D_Tsim = Cadenceur.Duree_Simul.Valeur;

            lNewFile[0].Append("Cadenceur;");
            lNewFile[1].Append("T_simul;");
            lNewFile[2].Append("Pas de temps horaire;");
            lNewFile[3].Append("h;");
            for (int j = 0; j < D_Tsim; j++)
            {
                lNewFile[4 + j].Append(j.ToString() + ";");
            }

            lNewFile[0].Append("Cadenceur;");
            lNewFile[1].Append("Heure_hiver;");
            lNewFile[2].Append("Heure légale d'hiver;");
            lNewFile[3].Append("h;");
            for (int i = 0; i < D_Tsim; i++)
            {
                // Takes x = i mod 24 + 1, then maps 24 to 0. So i = 0 gives 1, i = 22 gives 23, i
                // = 23 gives 0 and i = 24 gives 1 again: the cycle runs 1 to 23 and then 0.
                int l_logical_hour = ((i) - 24 * ((i) / 24) + 1) - (((i) - 24 * ((i) / 24) + 1)) / 24 * 24;
                lNewFile[4 + i].Append(l_logical_hour.ToString() + ";");
            }
        }
        /// <summary>
        /// Writes a project table made only of inverter columns, one block per entry of
        /// Data_Sortie_Onduleur_Collection, with no Cadenceur time columns.
        /// </summary>
        private void Send_To_Output_Projet(COMETH_Data_Sortie_Projet aProjet, string aFileName)
        {
            int D_Tsim = Cadenceur.Duree_Simul.Valeur;

            StreamWriter O_File = null;
            StringBuilder O_st = new StringBuilder();

            // Four header rows plus one row per time step; every WriteSortie call below appends to
            // these same builders.
            List<StringBuilder> O_ListeSortie = new List<StringBuilder>(D_Tsim + 4);
            for (int j = 0; j < D_Tsim + 4; j++)
            {
                O_ListeSortie.Add(new StringBuilder());
            }
            TryCatchOpenStreanWriter(new StringBuilder(aFileName), Encoding.UTF8, ref O_File);
            

            foreach (var V_Onduleur in aProjet.Data_Sortie_Onduleur_Collection)
                this.WriteSortie<COMETH_Data_Sortie_Onduleur>(V_Onduleur, ref O_ListeSortie, D_Tsim);

            // Each builder becomes one line of the file, so the header rows come first and the
            // time steps follow in order.
            for (int j = 0; j < D_Tsim + 4; j++)
            {
                O_File.WriteLine(O_ListeSortie[j].ToString());
            }
            O_File.Flush();
            O_File.Close();
        }
        /// <summary>
        /// Writes the full reflection table to "NF" + aFileName. Under aFileName it writes a
        /// separate three-column table of step index, O_Wecl_parking and O_Wvent_parking.
        /// </summary>
        public void Send_To_Output(COMETH_Data_Sortie_Parking aParking, string aFileName)
        {
            int D_Tsim = Cadenceur.Duree_Simul.Valeur;

            StreamWriter O_File = null;
            StreamWriter O_FileDFE = null;
            StringBuilder O_st = new StringBuilder();

            TryCatchOpenStreanWriter(new StringBuilder(aFileName), Encoding.UTF8, ref O_File); // Excel->addins

            TryCatchOpenStreanWriter(new StringBuilder("NF" + aFileName), Encoding.UTF8, ref O_FileDFE); // Moteur DFE

            List<StringBuilder> O_ListeSortie = new List<StringBuilder>(D_Tsim + 4);
            for (int j = 0; j < D_Tsim + 4; j++)
            {
                O_ListeSortie.Add(new StringBuilder());
            }

            // The parking object is the only column source here; no Cadenceur columns are added to
            // the NF table.
            this.WriteSortie<COMETH_Data_Sortie_Parking>(aParking, ref O_ListeSortie, D_Tsim);

            for (int j = 0; j < D_Tsim + 4; j++)
            {
                O_FileDFE.WriteLine(O_ListeSortie[j].ToString());
            }

            // The NF file is completed and closed before the compact table is written, while the
            // other writer stays open.
            O_FileDFE.Flush();
            O_FileDFE.Close();

            O_st.Append("Tsimul;");
            O_st.Append("Pec_app;");
            O_st.Append("Pvent;");
            // The compact header is a single line; after it, each time step becomes one line built
            // in O_st.
            O_File.WriteLine(O_st);
            // Clearing the builder lets it be reused for the next line instead of allocating a new
            // one.
            O_st.Remove(0, O_st.Length);

            for (int j = 0; j < D_Tsim; j++)
            {
                O_st.Append(j.ToString() + ";");
                // The parking arrays must hold at least D_Tsim values each, indexed by the step j.
                O_st.Append(aParking.O_Wecl_parking[j].ToString() + ";");
                O_st.Append(aParking.O_Wvent_parking[j].ToString() + ";");
                O_File.WriteLine(O_st);
                O_st.Remove(0, O_st.Length);
            }
            O_File.Flush();
            O_File.Close();
        }

        /// <summary>
        /// Writes building columns first, then every inverter, then every buffer space, all side by
        /// side in a single table.
        /// </summary>
        public void Send_To_Output(COMETH_Data_Sortie_Batiment aBatiment, string aFileName)
        {
            int D_Tsim = Cadenceur.Duree_Simul.Valeur;

            StreamWriter O_File = null;

            TryCatchOpenStreanWriter(new StringBuilder(aFileName), Encoding.UTF8, ref O_File);

            List<StringBuilder> O_ListeSortie = new List<StringBuilder>(D_Tsim + 4);
            for (int j = 0; j < D_Tsim + 4; j++)
            {
                O_ListeSortie.Add(new StringBuilder());
            }

            this.WriteSortie<COMETH_Data_Sortie_Batiment>(aBatiment, ref O_ListeSortie, D_Tsim);

            foreach (var VOnduleur in aBatiment.Data_Sortie_Onduleur_Collection)
                this.WriteSortie<COMETH_Data_Sortie_Onduleur>(VOnduleur, ref O_ListeSortie, D_Tsim);

            // T is inferred from the collection's element type here, so only that type's tagged
            // properties become columns.
            foreach (var V_Volume in aBatiment.Data_Sortie_Espace_Tampon_Collection)
                this.WriteSortie(V_Volume, ref O_ListeSortie, D_Tsim);

            for (int j = 0; j < D_Tsim + 4; j++)
            {
                O_File.WriteLine(O_ListeSortie[j].ToString());
            }
            O_File.Flush();
            O_File.Close();
        }

        /// <summary>
        /// Same two-file pattern as the parking overload, but the NF table begins with the
        /// Cadenceur time columns. The compact table holds the step index and O_Pcab.
        /// </summary>
        public void Send_To_Output(COMETH_Data_Sortie_Ascenseur aAscenseur, string aFileName)
        {
            int D_Tsim = Cadenceur.Duree_Simul.Valeur;

            StreamWriter O_File = null;
            StreamWriter O_FileDFE = null;
            StringBuilder O_st = new StringBuilder();

            TryCatchOpenStreanWriter(new StringBuilder(aFileName), Encoding.UTF8, ref O_File);

            TryCatchOpenStreanWriter(new StringBuilder("NF" + aFileName), Encoding.UTF8, ref O_FileDFE);

            List<StringBuilder> O_ListeSortie = new List<StringBuilder>(D_Tsim + 4);
            for (int j = 0; j < D_Tsim + 4; j++)
            {
                O_ListeSortie.Add(new StringBuilder());
            }

            // Time columns are added before the elevator's so that they come first in every row.
            WriteSortiesCadenceur(ref O_ListeSortie);
            this.WriteSortie<COMETH_Data_Sortie_Ascenseur>(aAscenseur, ref O_ListeSortie, D_Tsim);

            for (int j = 0; j < D_Tsim + 4; j++)
            {
                O_FileDFE.WriteLine(O_ListeSortie[j].ToString());
            }
            O_FileDFE.Flush();
            O_FileDFE.Close();

            O_st.Append("Tsimul;");
            O_st.Append("Pcab;");
            O_File.WriteLine(O_st);
            O_st.Remove(0, O_st.Length);

            for (int j = 0; j < D_Tsim; j++)
            {
                O_st.Append(j.ToString() + ";");
                O_st.Append(aAscenseur.O_Pcab[j].ToString() + ";");
                O_File.WriteLine(O_st);
                O_st.Remove(0, O_st.Length);
            }
            O_File.Flush();
            O_File.Close();
        }
        /// <summary>
        /// Writes zone columns, then climatic wells, ventilation terminals and hydraulic wells,
        /// without Cadenceur columns.
        /// </summary>
        public void Send_To_Output(COMETH_Data_Sortie_Zone aZone, string aFileName)
        {
            int D_Tsim = Cadenceur.Duree_Simul.Valeur;

            StreamWriter O_File = null;

            TryCatchOpenStreanWriter(new StringBuilder(aFileName), Encoding.UTF8, ref O_File);

            List<StringBuilder> O_ListeSortie = new List<StringBuilder>(D_Tsim + 4);
            for (int j = 0; j < D_Tsim + 4; j++)
            {
                O_ListeSortie.Add(new StringBuilder());
            }

            this.WriteSortie<COMETH_Data_Sortie_Zone>(aZone, ref O_ListeSortie, D_Tsim);


            foreach (var V_PC in aZone.Data_Puits_Climatique_Sortie_Collection)
                this.WriteSortie(V_PC, ref O_ListeSortie, D_Tsim);

            // Each ventilation entry is tested against the two concrete types so that WriteSortie
            // sees the derived type as T; an entry of neither type adds no columns.
            foreach (var V_VM_Terminal in aZone.Data_Ventilation_Mecanique_Sortie_Collection)
                if (V_VM_Terminal is COMETH_Data_Sortie_Ventilation_Mecanique)
                    this.WriteSortie<COMETH_Data_Sortie_Ventilation_Mecanique>(V_VM_Terminal as COMETH_Data_Sortie_Ventilation_Mecanique, ref O_ListeSortie, D_Tsim);
                else if (V_VM_Terminal is COMETH_Data_Sortie_Ventilation_Naturelle_Hybride)
                    this.WriteSortie<COMETH_Data_Sortie_Ventilation_Naturelle_Hybride>(V_VM_Terminal as COMETH_Data_Sortie_Ventilation_Naturelle_Hybride, ref O_ListeSortie, D_Tsim);


            // Hydraulic wells go last, so their columns follow all ventilation columns.
            foreach (var V_PH in aZone.Data_Puits_Hydraulique_Sortie_Collection)
                this.WriteSortie(V_PH, ref O_ListeSortie, D_Tsim);



            for (int j = 0; j < D_Tsim + 4; j++)
            {
                O_File.WriteLine(O_ListeSortie[j].ToString());
            }
            O_File.Flush();
            O_File.Close();
        }

        /// <summary>
        /// Writes the time columns and group columns, then six child collections in a fixed order
        /// that sets the column order in the file.
        /// </summary>
        public void Send_To_Output(COMETH_Data_Sortie_Groupe aGroupe, string aFileName)
        {
            int D_Tsim = Cadenceur.Duree_Simul.Valeur;

            StreamWriter O_File = null;

            TryCatchOpenStreanWriter(new StringBuilder(aFileName), Encoding.UTF8, ref O_File);

            List<StringBuilder> O_ListeSortie = new List<StringBuilder>(D_Tsim + 4);
            for (int j = 0; j < D_Tsim + 4; j++)
            {
                O_ListeSortie.Add(new StringBuilder());
            }

            WriteSortiesCadenceur(ref O_ListeSortie);
            this.WriteSortie<COMETH_Data_Sortie_Groupe>(aGroupe, ref O_ListeSortie, D_Tsim);

            foreach (var V_Grille in aGroupe.Data_Sortie_Grille_Collection)
                this.WriteSortie(V_Grille, ref O_ListeSortie, D_Tsim);

            foreach (var V_Baie in aGroupe.Data_Sortie_Baie_Collection)
                this.WriteSortie(V_Baie, ref O_ListeSortie, D_Tsim);

            foreach (var V_Paroi in aGroupe.Data_Sortie_Paroi_Opaque_Collection)
                this.WriteSortie(V_Paroi, ref O_ListeSortie, D_Tsim);

            foreach (var V_Eclairage in aGroupe.Data_Sortie_Eclairage_Collection)
                this.WriteSortie(V_Eclairage, ref O_ListeSortie, D_Tsim);

            foreach (var V_Ventilateur_Local in aGroupe.Data_Sortie_Ventilateur_Local_Collection)
                this.WriteSortie(V_Ventilateur_Local, ref O_ListeSortie, D_Tsim);

            foreach (var V_Brasseur_d_air in aGroupe.Data_Sortie_Brasseur_Air_Collection)
                this.WriteSortie(V_Brasseur_d_air, ref O_ListeSortie, D_Tsim);


            for (int j = 0; j < D_Tsim + 4; j++)
            {
                O_File.WriteLine(O_ListeSortie[j].ToString());
            }
            O_File.Flush();
            O_File.Close();
        }


        /// <summary>
        /// Builds its own file name from the object. For example, Name "A" with Index 2 gives
        /// "PCAD_A_2.csv" under m_DLL_Directory.
        /// </summary>
        private void Send_To_Output(COMETH_Data_Sortie_PCAD aPCAD)
        {
            StringBuilder FileName = new StringBuilder("PCAD_");
            FileName.Append(aPCAD.Name + "_" + aPCAD.Index.ToString());
            FileName.Append(".csv");

            StreamWriter O_File = null; ;

            int D_Tsim = Cadenceur.Duree_Simul.Valeur;

            TryCatchOpenStreanWriter(FileName, Encoding.UTF8, ref O_File);

            List<StringBuilder> O_ListeSortie = new List<StringBuilder>(D_Tsim + 4);
            for (int j = 0; j < D_Tsim + 4; j++)
            {
                O_ListeSortie.Add(new StringBuilder());
            }

            WriteSortiesCadenceur(ref O_ListeSortie);
            this.WriteSortie<COMETH_Data_Sortie_PCAD>(aPCAD, ref O_ListeSortie, D_Tsim);
            // The solar loop is a single object, written once right after the PCAD columns.
            this.WriteSortie<COMETH_Data_Sortie_Boucle_Solaire>(aPCAD.Data_Sortie_Boucle_Solaire, ref O_ListeSortie, D_Tsim);

            // For each tank, its assembly columns come first and are followed by its own
            // distributions, so each tank's columns stay grouped together.
            foreach (var P_Ball in aPCAD.Data_Sortie_Ballon_Distribution_PCAD_Collection)
            {

                this.WriteSortie<COMETH_Data_Sortie_Assemblage_Ballon_Generique>(P_Ball.Data_Sortie_Assemblage_Ballon_Generique, ref O_ListeSortie, D_Tsim);

                foreach (var P_Dis in P_Ball.Data_Sortie_Distribution_Intergroupe_ECS_Collection)
                {
                    this.WriteSortie<COMETH_Data_Sortie_Distribution_Intergroupe>(P_Dis, ref O_ListeSortie, D_Tsim);
                }
            }

            for (int j = 0; j < D_Tsim + 4; j++)
            {
                O_File.WriteLine(O_ListeSortie[j].ToString());
            }
            O_File.Flush();
            O_File.Close();
        }

        /// <summary>
        /// Writes the time columns plus the columns of whichever ventilation type the object turns
        /// out to be. If it matches neither type, the file holds only the time columns.
        /// </summary>
        public void Send_To_Output(NORBEMEX_Data_Sortie_Ventilation_Mecanique aVentMeca, string aFileName)
        {
            int D_Tsim = Cadenceur.Duree_Simul.Valeur;

            StreamWriter O_File = null;

            TryCatchOpenStreanWriter(new StringBuilder(aFileName), Encoding.UTF8, ref O_File);

            List<StringBuilder> O_ListeSortie = new List<StringBuilder>(D_Tsim + 4);
            for (int j = 0; j < D_Tsim + 4; j++)
            {
                O_ListeSortie.Add(new StringBuilder());
            }

            WriteSortiesCadenceur(ref O_ListeSortie);

            if (aVentMeca is COMETH_Data_Sortie_Ventilation_Mecanique)
            {
                // The derived Lorvolia type is tested before its base, since the base check is also
                // true for it and the base call would drop the derived columns.
                if (aVentMeca is COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)
                    this.WriteSortie<COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia>(aVentMeca as COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia, ref O_ListeSortie, D_Tsim);
                else
                    this.WriteSortie<COMETH_Data_Sortie_Ventilation_Mecanique>(aVentMeca as COMETH_Data_Sortie_Ventilation_Mecanique, ref O_ListeSortie, D_Tsim);
            }

            // This test is separate from the mechanical one, so an object matching both would be
            // written twice.
            if (aVentMeca is COMETH_Data_Sortie_Ventilation_Naturelle_Hybride)
                this.WriteSortie<COMETH_Data_Sortie_Ventilation_Naturelle_Hybride>(aVentMeca as COMETH_Data_Sortie_Ventilation_Naturelle_Hybride, ref O_ListeSortie, D_Tsim);

            for (int j = 0; j < D_Tsim + 4; j++)
            {
                O_File.WriteLine(O_ListeSortie[j].ToString());
            }
            O_File.Flush();
            O_File.Close();
        }



        /// <summary>
        /// Builds the name "EchangeurEG_" + Name + ".csv"; a null Name yields "EchangeurEG_.csv".
        /// The full table goes to "NF" + that name and an eight-column summary goes to the plain
        /// name.
        /// </summary>
        private void Send_To_Output(COMETH_Data_Sortie_Echangeur_EG aEchEG)
        {
            StringBuilder FileName = new StringBuilder("EchangeurEG_");
            FileName.Append(aEchEG.Name);
            FileName.Append(".csv");

            StreamWriter O_File = null; ;
            StreamWriter O_FileNF = null;

            int D_Tsim = Cadenceur.Duree_Simul.Valeur;

            TryCatchOpenStreanWriter(FileName, Encoding.UTF8, ref O_File);

            // The "NF" prefix is joined to the builder's text, so the NF file sits in the same
            // directory as the plain file.
            TryCatchOpenStreanWriter(new StringBuilder("NF" + FileName), Encoding.UTF8, ref O_FileNF);

            StringBuilder O_st = new StringBuilder();

            List<StringBuilder> O_ListeSortie = new List<StringBuilder>(D_Tsim + 4);
            for (int j = 0; j < D_Tsim + 4; j++)
            {
                O_ListeSortie.Add(new StringBuilder());
            }

            WriteSortiesCadenceur(ref O_ListeSortie);
            this.WriteSortie<COMETH_Data_Sortie_Echangeur_EG>(aEchEG, ref O_ListeSortie, D_Tsim);

            for (int j = 0; j < D_Tsim + 4; j++)
            {
                O_FileNF.WriteLine(O_ListeSortie[j].ToString());
            }
            O_FileNF.Flush();
            O_FileNF.Close();

            // Header of the compact table: step index, then seven heat-exchanger series, in the
            // same order as the values written per line below.
            O_st.Append("Tsimul;");
            O_st.Append("Temp_CW;");
            O_st.Append("Temp_CW_prechauff;");
            O_st.Append("Temp_EG;");
            O_st.Append("Q_CW;");
            O_st.Append("Q_EG;");
            O_st.Append("Nut;");
            O_st.Append("Efficacite échangeur;");
            O_File.WriteLine(O_st);
            O_st.Remove(0, O_st.Length);

            {
                // Re-reads the same simulation length as D_Tsim, so the compact table has one line
                // per step.
                int i = Cadenceur.Duree_Simul.Valeur;
                for (int j = 0; j < i; j++)
                {
                    O_st.Append(j.ToString() + ";");
                    O_st.Append(aEchEG.O_Temp_CW[j].ToString() + ";");
                    O_st.Append(aEchEG.O_Temp_CW_prechauff[j].ToString() + ";");
                    O_st.Append(aEchEG.O_Temp_EG[j].ToString() + ";");
                    O_st.Append(aEchEG.O_Q_CW[j].ToString() + ";");
                    O_st.Append(aEchEG.O_Q_EG[j].ToString() + ";");
                    O_st.Append(aEchEG.O_NUT[j].ToString() + ";");
                    O_st.Append(aEchEG.O_EE[j].ToString() + ";");
                    O_File.WriteLine(O_st);
                    O_st.Remove(0, O_st.Length);
                }
            }
            // Closing the writer also flushes any buffered lines to the file.
            O_File.Close();

        }

		#region Utilitaires
		/// <summary>
		/// Opens a writer at m_DLL_Directory + name that overwrites any existing file. An I/O
		/// failure other than a missing directory or drive or a too long path shows the status
		/// message, waits one second and retries with no limit; other exceptions propagate. The
		/// call returns only once the writer is open.
		/// </summary>
		private void TryCatchOpenStreanWriter(StringBuilder a_FileName, Encoding a_Encoding, ref StreamWriter a_Stream)
        {
			
			// The loop ends only through the return after a successful open, or through a rethrown
			// exception.
			while (true)
			{
				try
				{
					// The false argument truncates any existing file instead of appending to it.
					a_Stream = new StreamWriter(m_DLL_Directory + a_FileName.ToString(), false, a_Encoding);
					return;
				}
				catch (IOException e)
				{
					// These exceptions come from a bad path, which waiting cannot fix, so they are
					// rethrown with their original stack instead of being retried.
					if (e is DirectoryNotFoundException || e is DriveNotFoundException || e is PathTooLongException)
						throw;
					// The status message names the file as given, without the directory prefix, so
					// the user can find and close it.
					COMETH_Status.Status.Declenche_Status("Veuillez fermer le fichier " + a_FileName.ToString());
					Thread.Sleep(1000);
				}
			}

		}
		/// <summary>
		/// Retries on any exception after the status message and a one-second wait; the copy
		/// overwrites an existing target.
		/// </summary>
		private void TryCatchCopy(string aFileFullName, string aCopyName)
        {
			
			// Both names are prefixed with m_DLL_Directory, so the copy stays inside the same
			// output directory.
			try
			{
				System.IO.File.Copy(m_DLL_Directory + aFileFullName, m_DLL_Directory + aCopyName, true);
			}
			catch
			{
				COMETH_Status.Status.Declenche_Status("Veuillez fermer le fichier " + aCopyName.ToString());
				Thread.Sleep(1000);
				// Retries by calling itself again, so the method returns only after a copy
				// succeeds.
				TryCatchCopy(aFileFullName, aCopyName);
			}

		}
		#endregion
	
		#endregion
	}
}
