/*
 * Exports simulation results to semicolon-separated CSV files, one per output object: buildings,
 * zones, groups, ventilation units, generation systems, PCAD storage and exchangers. Write_Output
 * first stores a path prefix built from the calculation mode, the sensitivity study and the output
 * directory in m_DLL_Directory, then walks the project tree and calls a Send_To_Output overload
 * for each object. Each overload allocates Duree_Simul + 4 row builders, may add two clock
 * columns, lets WriteSortie append one column per tagged output property, and writes the rows
 * through TryCatchOpenStreanWriter. Every file therefore holds four header rows followed by one
 * row per simulation time step.
 */
using System;
using COMETH;
using COMETH.Moteur;
using COMETH.Data;
using RentaRo;
using COMETH.Moteur.Gen.Generateur;
using COMETH.Data.Sortie.Bat.Data_Batiment;
using COMETH.Data.Sortie.Bat.Data_Espace_Tampon;
using COMETH.Data.Sortie.Bat.Data_Ascenseur;
using COMETH.Data.Sortie.Bat.Data_Zone;
using COMETH.Data.Sortie.Bat.Data_Groupe;
using COMETH.Data.Sortie.Sto.Data_PCAD;
using COMETH.Data.Sortie.Ven.Data_Ventilations_Mecaniques;
using COMETH.Data.Sortie.Emi.Data_Echangeur_EG;
using COMETH.Data.Sortie.Gen.Data_Generation;
using COMETH.Data.Sortie.Pv.Data_Onduleur;
using COMETH.Data.Sortie.Pv.Data_Pv;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using COMETH.Data.Sortie.Vecteur_TelbeVan;
using RE2020.Extensions;
using COMETH.Data.Sortie.Data_Parking;
using RE2020.Extensions.Interfaces_Extension.Enums;
using COMETH.Data.Sortie.Bat.Data_Projet;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.IO;
using System.Reflection;
using COMETH.Data.Sortie.Ven.Data_Puits_Climatique;
using COMETH.Data.Sortie.Ven.Data_Puits_Hydraulique;
using RE2020.Extensions.Enums;
using RE2020.Extensions.Interfaces_Extension.interfaces;
using COMETH.COMETH_Status;
using COMETH.Data.Sortie.Ven.Grille;
using COMETH.Data.Sortie.Bat.Data_Baie;
using COMETH.Data.Sortie.Bat.Data_Paroi_Opaque;
using COMETH.Data.Sortie.Ecl.Data_Eclairage;
using COMETH.Data.Sortie.Emi.Data_Ventilateur_Local;
using COMETH.Data.Sortie.Sto.Data_Assemblage_Ballon_Generique;
using COMETH.Data.Sortie.Gen.Data_Boucle_Solaire;
using COMETH.Data.Sortie.Bat.Data_Brasseur_Air;
using COMETH.Data.Sortie.Dis.Data_Gestion_Regulation_Distribution_Intergroupe;
using COMETH.Data.Sortie.Gen.Data_Source_Amont;
using COMETH.Data.Sortie.Gen.Data_Gestion_Regulation_Generation;
using COMETH.Data.Sortie.Dis.Data_Distribution;
using COMETH.Data.Sortie.Sto.Data_Assemblage_Ballon_AS_Instantane;
using COMETH.Data.Sortie.Sto.Data_Assemblage_Ballon_Autre;
using System.Threading;

namespace RE2020.PostPro_RT
{
    /// <summary>
    /// Builds column-oriented CSV tables: all writers append to the same list of row builders, and
    /// each appended column adds exactly one field to every row. This keeps the header rows and the
    /// time-step rows aligned whichever objects contribute.
    /// </summary>
    internal class PostPro_COMETH : COMETH_Objet
    {
        /// <summary>
        /// Path prefix set by Write_Output and placed in front of every file name, for example
        /// "RT_Phase_1_" or "C:/out/RT_Phase_1_". It is not a directory on its own. If it was never
        /// set, the null field concatenates as an empty string, so file names resolve against the
        /// working directory.
        /// </summary>
        private string m_DLL_Directory;

        /// <summary>
        /// Write all data and data identity from an Output data object
        /// </summary>
        /// <typeparam name="T"> an Output data object</typeparam>
        public void WriteSortie<T>(T Isortie, ref List<StringBuilder> lNewFile, int lDuree_Simul) where T : COMETH_Data_Objet_Base
        {
            // Only properties of the static type T are read, not the runtime type. A subtype's
            // extra outputs appear only when the caller passes that subtype as T, which is why the
            // ventilation writer tests for the Lorvolia subtype first.
            foreach (var lpropInfo in typeof(T).GetProperties())
            {
                // Only properties carrying RentaRo_PropertyAttribute are exported. A tagged
                // property whose type matches none of the branches below is skipped without a
                // column.
                var lattributsProaprieteXML = lpropInfo.GetCustomAttributes().Where(at => at is RentaRo_PropertyAttribute).Select(at => at as RentaRo_PropertyAttribute);
                // Only the first matching attribute supplies the title and unit written in the
                // header rows.
                var lattributProprieteXML = lattributsProaprieteXML.FirstOrDefault();
                if (lattributProprieteXML != null)
                {
                    // Row 0 holds the object label, row 1 the property name, row 2 the attribute
                    // title and row 3 its unit. Row 4 + it holds the value at time step it. The
                    // list must therefore have at least lDuree_Simul + 4 entries, and each array
                    // at least lDuree_Simul elements. Elements beyond lDuree_Simul are not
                    // written.
                    if (lpropInfo.PropertyType == typeof(double[]))
                    {
                        // The label is "Name:Index". When Name is null it falls back to the
                        // runtime type name, so an unnamed object at Index 2 gives "<runtime
                        // type>:2" even though the properties come from T.
                        lNewFile[0].Append(((Isortie.Name == null) ? Isortie.GetType().Name : Isortie.Name) + ":" + Isortie.Index + ";");
                        lNewFile[1].Append(lpropInfo.Name + ";");
                        lNewFile[2].Append(lattributProprieteXML.Title + ";");
                        lNewFile[3].Append(lattributProprieteXML.Unit + ";");
                        for (int it = 0; it < lDuree_Simul; it++)
                        {
                            var lmethodInfo = lpropInfo.GetGetMethod();
                            // The getter is invoked again at every time step, and element it of
                            // the array it returns is written. Concatenating a double uses the
                            // current culture, so the decimal separator follows the machine
                            // settings.
                            lNewFile[4 + it].Append(((double[])(lmethodInfo.Invoke(Isortie, null)))[it] + ";");
                        }

                    }
                    else if (lpropInfo.PropertyType == typeof(int[]))
                    {
                        // The header rows are appended in a different order than in the other
                        // branches, which is harmless because each row still receives exactly one
                        // field for this column.
                        lNewFile[1].Append(lpropInfo.Name + ";");
                        lNewFile[2].Append(lattributProprieteXML.Title + ";");
                        lNewFile[3].Append(lattributProprieteXML.Unit + ";");
                        lNewFile[0].Append(((Isortie.Name == null) ? Isortie.GetType().Name : Isortie.Name) + ":" + Isortie.Index + ";");
                        for (int it = 0; it < lDuree_Simul; it++)
                        {
                            var lmethodInfo = lpropInfo.GetGetMethod();
                            lNewFile[4 + it].Append(((int[])(lmethodInfo.Invoke(Isortie, null)))[it] + ";");
                        }
                    }
                    else if (lpropInfo.PropertyType == typeof(bool[]))
                    {
                        lNewFile[0].Append(((Isortie.Name == null) ? Isortie.GetType().Name : Isortie.Name) + ":" + Isortie.Index + ";");
                        lNewFile[1].Append(lpropInfo.Name + ";");
                        lNewFile[2].Append(lattributProprieteXML.Title + ";");
                        lNewFile[3].Append(lattributProprieteXML.Unit + ";");
                        for (int it = 0; it < lDuree_Simul; it++)
                        {
                            var lmethodInfo = lpropInfo.GetGetMethod();
                            // Booleans are written through their ToString form, that is "True" or
                            // "False".
                            lNewFile[4 + it].Append(((bool[])(lmethodInfo.Invoke(Isortie, null)))[it] + ";");
                        }
                    }
                    else if (lpropInfo.PropertyType == typeof(COMETH_Matrice_Consommation[]))
                    {
                        // Expands a consumption matrix into one column for every (function, energy
                        // id) pair. If the two enums had 3 and 4 members, this property would add
                        // 12 columns. The pair is shown as "[f,i]" in the name row and as "{f,i}"
                        // in the title row.
                        foreach (E_Fonction_Generateur fonc in Enum.GetValues(typeof(E_Fonction_Generateur)))
                        {
                            foreach (E_Id_En_Gen ind in Enum.GetValues(typeof(E_Id_En_Gen)))
                            {
                                lNewFile[0].Append(((Isortie.Name == null) ? Isortie.GetType().Name : Isortie.Name) + ":" + Isortie.Index + ";");
                                lNewFile[1].Append(lpropInfo.Name + "[" + fonc + "," + ind + "];");
                                lNewFile[2].Append(lattributProprieteXML.Title + "{" + fonc + "," + ind + "};");
                                lNewFile[3].Append(lattributProprieteXML.Unit + ";");
                                for (int it = 0; it < lDuree_Simul; it++)
                                {
                                    var lmethodInfo = lpropInfo.GetGetMethod();
                                    // For each time step, the matrix stored at index it is read at
                                    // position [fonc, ind].
                                    lNewFile[4 + it].Append(((COMETH_Matrice_Consommation[])(lmethodInfo.Invoke(Isortie, null)))[it][fonc, ind] + ";");
                                }
                            }
                        }
                    }
                    else if (lpropInfo.PropertyType == typeof(COMETH_Vecteur_TelbeVan[]))
                    {
                        // Writes one column per consumption-post enum value, reading entry [typ]
                        // of the vector at each time step.
                        foreach (RT_TypesPosteConsommation typ in Enum.GetValues(typeof(RT_TypesPosteConsommation)))
                        {
                            lNewFile[0].Append(((Isortie.Name == null) ? Isortie.GetType().Name : Isortie.Name) + ":" + Isortie.Index + ";");
                            lNewFile[1].Append(lpropInfo.Name + "[" + typ + "];");
                            lNewFile[2].Append(lattributProprieteXML.Title + "{" + typ + "};");
                            lNewFile[3].Append(lattributProprieteXML.Unit + ";");
                            for (int it = 0; it < lDuree_Simul; it++)
                            {
                                var lmethodInfo = lpropInfo.GetGetMethod();
                                lNewFile[4 + it].Append(((COMETH_Vecteur_TelbeVan[])(lmethodInfo.Invoke(Isortie, null)))[it][typ] + ";");
                            }
                        }
                    }
                    else if (lpropInfo.PropertyType == typeof(double[][]))
                    {
                        double[][] dtab;
                        // Unlike the one-dimensional branches, the getter runs once here. Each
                        // outer index becomes its own column.
                        var lmethodInfo = lpropInfo.GetGetMethod();
                        dtab = ((double[][])(lmethodInfo.Invoke(Isortie, null)));
                        for (int i1 = 0; i1 < dtab.GetLength(0); i1++)
                        {
                            lNewFile[0].Append(((Isortie.Name == null) ? Isortie.GetType().Name : Isortie.Name) + ":" + Isortie.Index + ";");
                            // Column suffixes are 1-based. An outer array of length 3 gives "Name
                            // 1", "Name 2" and "Name 3". Every inner array must hold at least
                            // lDuree_Simul values.
                            lNewFile[1].Append(lpropInfo.Name + " " + (i1 + 1) + ";");
                            lNewFile[2].Append(lattributProprieteXML.Title + ";");
                            lNewFile[3].Append(lattributProprieteXML.Unit + ";");
                            for (int it = 0; it < lDuree_Simul; it++)
                            {
                                lNewFile[4 + it].Append(dtab[i1][it] + ";");
                            }
                        }
                    }
                    else if (lpropInfo.PropertyType == typeof(string[][]))
                    {
                        string[][] stab;
                        var lmethodInfo = lpropInfo.GetGetMethod();
                        stab = ((string[][])(lmethodInfo.Invoke(Isortie, null)));
                        for (int i1 = 0; i1 < stab.GetLength(0); i1++)
                        {
                            lNewFile[0].Append(((Isortie.Name == null) ? Isortie.GetType().Name : Isortie.Name) + ":" + Isortie.Index + ";");
                            // Strings are written without any conversion.
                            lNewFile[1].Append(lpropInfo.Name + " " + (i1 + 1) + ";");
                            lNewFile[2].Append(lattributProprieteXML.Title + ";");
                            lNewFile[3].Append(lattributProprieteXML.Unit + ";");
                            for (int it = 0; it < lDuree_Simul; it++)
                            {
                                lNewFile[4 + it].Append(stab[i1][it] + ";");
                            }
                        }
                    }
                    else if (lpropInfo.PropertyType == typeof(double[,]))
                    {
                        double[,] dtab;
                        var lmethodInfo = lpropInfo.GetGetMethod();
                        dtab = ((double[,])(lmethodInfo.Invoke(Isortie, null)));
                        // For the rectangular array, dimension 0 selects the column and dimension
                        // 1 is the time step, so dtab[i1, it] fills row 4 + it of column i1.
                        for (int i1 = 0; i1 < dtab.GetLength(0); i1++)
                        {
                            lNewFile[0].Append(((Isortie.Name == null) ? Isortie.GetType().Name : Isortie.Name) + ":" + Isortie.Index + ";");
                            lNewFile[1].Append(lpropInfo.Name + " " + (i1 + 1) + ";");
                            lNewFile[2].Append(lattributProprieteXML.Title + ";");
                            lNewFile[3].Append(lattributProprieteXML.Unit + ";");
                            for (int it = 0; it < lDuree_Simul; it++)
                            {
                                lNewFile[4 + it].Append(dtab[i1, it] + ";");
                            }
                        }
                    }
                    else if (lpropInfo.PropertyType.IsArray && lpropInfo.PropertyType.GetElementType().IsEnum)
                    {
                        lNewFile[0].Append(((Isortie.Name == null) ? Isortie.GetType().Name : Isortie.Name) + ":" + Isortie.Index + ";");
                        lNewFile[1].Append(lpropInfo.Name + ";");
                        lNewFile[2].Append(lattributProprieteXML.Title + ";");
                        lNewFile[3].Append(lattributProprieteXML.Unit + ";");
                        for (int it = 0; it < lDuree_Simul; it++)
                        {
                            var lmethodInfo = lpropInfo.GetGetMethod();
                            lNewFile[4 + it].Append(((int[])(lmethodInfo.Invoke(Isortie, null)))[it] + ";");
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Prepends two clock columns to a table. T_simul is the zero-based time-step index.
        /// Heure_hiver is the hour of the day, running from 1 to 23 and then 0. Callers invoke it
        /// before WriteSortie so that these become the first columns of the file.
        /// </summary>
        private void WriteSortiesCadenceur(ref List<StringBuilder> lNewFile)
        {
            // The loop bound comes from the clock, so it must equal the lDuree_Simul used to size
            // the caller's row list.
            int lDuree_Simul = Cadenceur.Duree_Simul.Valeur;
            lNewFile[0].Append(("Cadenceur") + ";");
            lNewFile[1].Append(("T_simul") + ";");
            lNewFile[2].Append(("Pas de temps horaire") + ";");
            lNewFile[3].Append(("h") + ";");
            for (int it = 0; it < lDuree_Simul; it++)
            {
                lNewFile[4 + it].Append((it) + ";");
            }

            lNewFile[0].Append(("Cadenceur") + ";");
            lNewFile[1].Append(("Heure_hiver") + ";");
            lNewFile[2].Append(("Heure légale d'hiver") + ";");
            lNewFile[3].Append(("h") + ";");
            for (int it = 0; it < lDuree_Simul; it++)
            {
                // With r = it mod 24, this evaluates to (r + 1) mod 24. For it = 0 it gives 1, for
                // it = 22 it gives 23, for it = 23 it gives 24 - 24 = 0, and for it = 24 it gives
                // 1 again.
                var lHeuresHiver = it - 24 * (it / 24) + 1 - (it - 24 * (it / 24) + 1) / 24 * 24;
                lNewFile[4 + it].Append((lHeuresHiver) + ";");
            }
        }
        /// <summary>
        /// Writes every result file for a project. The path prefix is set first, because each later
        /// file open depends on it. Each building, zone, group and ventilation unit gets a file
        /// named from its indices, and each generation, PCAD and exchanger gets a file named from
        /// its own properties.
        /// </summary>
        public void Write_Output(COMETH_Data_Sortie_Projet aProjet, E_Mode_de_calcul aMode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite, String anOutput_Directory)
        {
            // With the default study the prefix is just the mode, for example "RT_Phase_1_". Any
            // other study type is inserted after the mode, giving "<mode>_<study>_".
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Default) { m_DLL_Directory = aMode.ToString() + "_"; }
            else { m_DLL_Directory = aMode.ToString() + "_" + aType_Etude_Sensibilite.ToString() + "_"; }
            // Only an output directory that is not empty is put in front of the prefix, joined
            // with "/". A directory "out" then yields file paths such as
            // "out/RT_Phase_1_Bat_1.csv".
            if (anOutput_Directory != string.Empty) { m_DLL_Directory = anOutput_Directory + "/" + m_DLL_Directory; }
            // The project-level inverter file is written only in these three modes. The same three
            // modes enable the per-ventilation files below.
            if (aMode == E_Mode_de_calcul.RT_Phase_1 || aMode == E_Mode_de_calcul.RT_Default_Phase_1 || aMode == E_Mode_de_calcul.RT_Phase_2)
            {
                Send_To_Output_Projet(aProjet, "Projet_PV.csv");
            }

            foreach (COMETH_Data_Sortie_Batiment lBat in aProjet.Data_Sortie_Batiment_Collection)
            {
                foreach (COMETH_Data_Sortie_Zone lZon in lBat.Data_Sortie_Zone_Collection)
                {
                    foreach (COMETH_Data_Sortie_Groupe lGroup in lZon.Data_Sortie_Groupe_Collection)
                    {
                        // Group files are written before their zone's file, and zone files before
                        // their building's file. All of these are written before the generation,
                        // PCAD and exchanger files.
                        Send_To_Output(lGroup, "Bat_" + lBat.Index + "_Zone_" + lZon.Index + "_Groupe_" + lGroup.Index + ".csv");
                    }

                    Send_To_Output(lZon, "Bat_" + lBat.Index + "_Zone_" + lZon.Index + ".csv");
                    // The switch has no default case, so any other mode writes no separate
                    // ventilation files. The zone file still includes ventilation columns in every
                    // mode.
                    switch (aMode)
                    {
                        case E_Mode_de_calcul.RT_Phase_1:
                        case E_Mode_de_calcul.RT_Default_Phase_1:
                        case E_Mode_de_calcul.RT_Phase_2:
                            {
                                foreach (NORBEMEX_Data_Sortie_Ventilation_Mecanique lVM in lZon.Data_Ventilation_Mecanique_Sortie_Collection)
                                {
                                    // The hybrid natural type is checked first. Any other
                                    // ventilation object is cast to the mechanical type. The file
                                    // name marks the kind with "_VentilHybNat_" or "_VentilMeca_"
                                    // and uses the unit's own Index.
                                    if (lVM is COMETH_Data_Sortie_Ventilation_Naturelle_Hybride)
                                        Send_To_Output((COMETH_Data_Sortie_Ventilation_Naturelle_Hybride)lVM, "Bat_" + lBat.Index + "_Zone_" + lZon.Index + "_VentilHybNat_" + ((COMETH_Data_Sortie_Ventilation_Naturelle_Hybride)lVM).Index + ".csv");
                                    else
                                        Send_To_Output((COMETH_Data_Sortie_Ventilation_Mecanique)lVM, "Bat_" + lBat.Index + "_Zone_" + lZon.Index + "_VentilMeca_" + ((COMETH_Data_Sortie_Ventilation_Mecanique)lVM).Index + ".csv");
                                }
                                break;
                            }
                            
                    }
                    
                }
                // The building file is opened only after all of its zones have been processed.
                Send_To_Output(lBat, "Bat_" + lBat.Index + ".csv");
            }


            foreach (COMETH_Data_Sortie_Generation lGen in aProjet.Data_Sortie_Generation_Collection)
            {
                // These overloads build their file names from the object's Name, without any
                // building or zone index.
                Send_To_Output(lGen);
            }
            foreach (COMETH_Data_Sortie_PCAD lPCAD in aProjet.Data_Sortie_PCAD_Collection)
            {
                Send_To_Output(lPCAD);
            }
            foreach (COMETH_Data_Sortie_Echangeur_EG lEchEG in aProjet.Data_Sortie_Echangeur_EG_Collection)
            {
                Send_To_Output(lEchEG);
            }
        }

        /// <summary>
        /// Writes only the project's inverter columns, with no clock columns. If the project has no
        /// inverters, the file still contains lDuree_Simul + 4 empty lines.
        /// </summary>
        private void Send_To_Output_Projet(COMETH_Data_Sortie_Projet aProjet, string aFileName)
        {
            int lDuree_Simul = Cadenceur.Duree_Simul.Valeur;
            StreamWriter lProd_Writer = null;
            StringBuilder line = new StringBuilder();
            // The constructor argument only reserves capacity. The loop below adds the actual row
            // builders, and the row indices 0 to lDuree_Simul + 3 used by WriteSortie depend on
            // them.
            List<StringBuilder> lNewFile = new List<StringBuilder>(lDuree_Simul + 4);
            for (int i = 0; i < (lDuree_Simul + 4); i++)
                lNewFile.Add(new StringBuilder());
            // The file is opened and truncated before any data is collected. If the file is
            // locked, the method waits in the retry loop at this point.
            TryCatchOpenStreanWriter(new StringBuilder(aFileName), Encoding.UTF8, ref lProd_Writer);

            foreach (COMETH_Data_Sortie_Onduleur lOnd in aProjet.Data_Sortie_Onduleur_Collection)
                WriteSortie<COMETH_Data_Sortie_Onduleur>(lOnd, ref lNewFile, lDuree_Simul);

            // Rows are written in order: the four header rows first, then one line per time step.
            // Each line ends with ";", so CSV readers see an empty last field.
            for (int i = 0; i < (lDuree_Simul + 4); i++)
            {
                lProd_Writer.WriteLine(lNewFile[i].ToString());
            }


            lProd_Writer.Flush();
            lProd_Writer.Close();
        }


        /// <summary>
        /// Produces two files. The "NF"-prefixed file receives the full reflected column table. The
        /// file named aFileName receives a fixed three-column table built directly from two parking
        /// arrays.
        /// </summary>
        public void Send_To_Output(COMETH_Data_Sortie_Parking aParking, string aFileName)
        {
            int lDuree_Simul = Cadenceur.Duree_Simul.Valeur;
            StreamWriter lWeclParking_Writer = null;
            StreamWriter lProd_Writer = null;
            TryCatchOpenStreanWriter(new StringBuilder(aFileName), Encoding.UTF8, ref lWeclParking_Writer);
            // The "NF" marker is placed after the directory prefix, giving "<prefix>NF<name>".
            TryCatchOpenStreanWriter(new StringBuilder("NF" + aFileName), Encoding.UTF8, ref lProd_Writer);
            StringBuilder line = new StringBuilder();
            List<StringBuilder> lNewFile = new List<StringBuilder>(lDuree_Simul + 4);
            for (int i = 0; i < (lDuree_Simul + 4); i++)
                lNewFile.Add(new StringBuilder());
            WriteSortie<COMETH_Data_Sortie_Parking>(aParking, ref lNewFile, lDuree_Simul);
            for (int i = 0; i < (lDuree_Simul + 4); i++)
            {
                lProd_Writer.WriteLine(lNewFile[i].ToString());
            }


            lProd_Writer.Flush();
            lProd_Writer.Close();

            // The fixed table is row-oriented: it has a single header line and then one line per
            // time step. This is unlike the four-row header of the reflected table.
            line.Append("Tsimul" + ";");
            line.Append("Pec_app" + ";");
            line.Append("Pvent" + ";");
            lWeclParking_Writer.WriteLine(line);
            // The single builder is cleared after each line so it can be reused for the next row.
            line.Remove(0, line.Length);

            // Both O_Wecl_parking and O_Wvent_parking must hold at least lDuree_Simul values.
            for (int it = 0; it < lDuree_Simul; it++)
            {
                line.Append(it + ";");
                line.Append(aParking.O_Wecl_parking[it] + ";");
                line.Append(aParking.O_Wvent_parking[it] + ";");
                lWeclParking_Writer.WriteLine(line);
                line.Remove(0, line.Length);
            }

            lWeclParking_Writer.Flush();
            lWeclParking_Writer.Close();
        }


        /// <summary>
        /// Writes the building's own columns, then its inverters, then its buffer spaces. No clock
        /// columns are added, so the first column belongs to the building.
        /// </summary>
        public void Send_To_Output(COMETH_Data_Sortie_Batiment aBatiment, string aFileName)
        {
            int lDuree_Simul = Cadenceur.Duree_Simul.Valeur;
            StreamWriter lWeclBat_Writer = null;
            TryCatchOpenStreanWriter(new StringBuilder(aFileName), Encoding.UTF8, ref lWeclBat_Writer);
            List<StringBuilder> lNewFile = new List<StringBuilder>(lDuree_Simul + 4);
            for (int i = 0; i < (lDuree_Simul + 4); i++)
                lNewFile.Add(new StringBuilder());
            WriteSortie<COMETH_Data_Sortie_Batiment>(aBatiment, ref lNewFile, lDuree_Simul);
            foreach (COMETH_Data_Sortie_Onduleur lOnd in aBatiment.Data_Sortie_Onduleur_Collection)
                WriteSortie<COMETH_Data_Sortie_Onduleur>(lOnd, ref lNewFile, lDuree_Simul);

            foreach (COMETH_Data_Sortie_Espace_Tampon lEsTa in aBatiment.Data_Sortie_Espace_Tampon_Collection)
                WriteSortie<COMETH_Data_Sortie_Espace_Tampon>(lEsTa, ref lNewFile, lDuree_Simul);

            for (int i = 0; i < (lDuree_Simul + 4); i++)
            {
                lWeclBat_Writer.WriteLine(lNewFile[i].ToString());
            }

            lWeclBat_Writer.Flush();
            lWeclBat_Writer.Close();
        }

        /// <summary>
        /// Same two-file layout as the parking writer. The "NF" file starts with the clock columns,
        /// and the plain file has one line per step with the step index and O_Pcab.
        /// </summary>
        public void Send_To_Output(COMETH_Data_Sortie_Ascenseur aAscenseur, string aFileName)
        {
            int lDuree_Simul = Cadenceur.Duree_Simul.Valeur;
            StreamWriter lWeclCab_Writer = null;
            StreamWriter lProd_Writer = null;
            TryCatchOpenStreanWriter(new StringBuilder(aFileName), Encoding.UTF8, ref lWeclCab_Writer);
            TryCatchOpenStreanWriter(new StringBuilder("NF" + aFileName), Encoding.UTF8, ref lProd_Writer);
            StringBuilder line = new StringBuilder();
            List<StringBuilder> lNewFile = new List<StringBuilder>(lDuree_Simul + 4);
            for (int i = 0; i < (lDuree_Simul + 4); i++)
                lNewFile.Add(new StringBuilder());
            // The clock columns must be appended before the object columns so that they come first
            // on every row.
            WriteSortiesCadenceur(ref lNewFile);
            WriteSortie<COMETH_Data_Sortie_Ascenseur>(aAscenseur, ref lNewFile, lDuree_Simul);
            for (int i = 0; i < (lDuree_Simul + 4); i++)
            {
                lProd_Writer.WriteLine(lNewFile[i].ToString());
            }

            lProd_Writer.Flush();
            lProd_Writer.Close();

            line.Append("Tsimul" + ";");
            line.Append("Pcab" + ";");
            lWeclCab_Writer.WriteLine(line);
            line.Remove(0, line.Length);

            for (int it = 0; it < lDuree_Simul; it++)
            {
                line.Append(it + ";");
                line.Append(aAscenseur.O_Pcab[it] + ";");
                lWeclCab_Writer.WriteLine(line);
                line.Remove(0, line.Length);
            }

            lWeclCab_Writer.Flush();
            lWeclCab_Writer.Close();
        }


        /// <summary>
        /// Writes the zone's columns, then its climatic wells, its ventilation units and its
        /// hydraulic wells, with no clock columns. The ventilation units appear here in every
        /// calculation mode.
        /// </summary>
        public void Send_To_Output(COMETH_Data_Sortie_Zone aZone, string aFileName)
        {
            int lDuree_Simul = Cadenceur.Duree_Simul.Valeur;
            StreamWriter lZone_Writer = null;
            TryCatchOpenStreanWriter(new StringBuilder(aFileName), Encoding.UTF8, ref lZone_Writer);
            List<StringBuilder> lNewFile = new List<StringBuilder>(lDuree_Simul + 4);
            for (int i = 0; i < (lDuree_Simul + 4); i++)
                lNewFile.Add(new StringBuilder());
            WriteSortie<COMETH_Data_Sortie_Zone>(aZone, ref lNewFile, lDuree_Simul);
            foreach (COMETH_Data_Sortie_Puits_Climatique lPuits in aZone.Data_Puits_Climatique_Sortie_Collection)
                WriteSortie<COMETH_Data_Sortie_Puits_Climatique>(lPuits, ref lNewFile, lDuree_Simul);

            foreach (NORBEMEX_Data_Sortie_Ventilation_Mecanique lVM in aZone.Data_Ventilation_Mecanique_Sortie_Collection)
            {
                
                // The mechanical type is tested before the hybrid one, and the Lorvolia subtype is
                // not singled out here. A Lorvolia unit therefore contributes only the tagged
                // properties of the mechanical type to the zone file.
                if (lVM is COMETH_Data_Sortie_Ventilation_Mecanique)
                {
                    WriteSortie<COMETH_Data_Sortie_Ventilation_Mecanique>((COMETH_Data_Sortie_Ventilation_Mecanique)lVM, ref lNewFile, lDuree_Simul);
                }
                else if (lVM is COMETH_Data_Sortie_Ventilation_Naturelle_Hybride)
                {
                    WriteSortie<COMETH_Data_Sortie_Ventilation_Naturelle_Hybride>((COMETH_Data_Sortie_Ventilation_Naturelle_Hybride)lVM, ref lNewFile, lDuree_Simul);

                }
            }

            foreach (COMETH_Data_Sortie_Puits_Hydraulique lPuitsH in aZone.Data_Puits_Hydraulique_Sortie_Collection)
                WriteSortie<COMETH_Data_Sortie_Puits_Hydraulique>(lPuitsH, ref lNewFile, lDuree_Simul);

            for (int i = 0; i < (lDuree_Simul + 4); i++)
            {
                lZone_Writer.WriteLine(lNewFile[i].ToString());
            }
            lZone_Writer.Flush();
            lZone_Writer.Close();
        }


        /// <summary>
        /// Writes the clock columns, then the group itself, then its grilles, bays, opaque walls,
        /// lighting, local fans and air stirrers, in that order. The same order applies to every
        /// row.
        /// </summary>
        public void Send_To_Output(COMETH_Data_Sortie_Groupe aGroupe, string aFileName)
        {
            int lDuree_Simul = Cadenceur.Duree_Simul.Valeur;
            StreamWriter lGroupe_Writer = null;
            TryCatchOpenStreanWriter(new StringBuilder(aFileName), Encoding.UTF8, ref lGroupe_Writer);
            List<StringBuilder> lNewFile = new List<StringBuilder>(lDuree_Simul + 4);
            for (int i = 0; i < (lDuree_Simul + 4); i++)
                lNewFile.Add(new StringBuilder());
            WriteSortiesCadenceur(ref lNewFile);
            WriteSortie<COMETH_Data_Sortie_Groupe>(aGroupe, ref lNewFile, lDuree_Simul);
            foreach (COMETH_Data_Sortie_Grille lGrille in aGroupe.Data_Sortie_Grille_Collection)
                WriteSortie<COMETH_Data_Sortie_Grille>(lGrille, ref lNewFile, lDuree_Simul);

            foreach (COMETH_Data_Sortie_Baie lBaie in aGroupe.Data_Sortie_Baie_Collection)
            {
                WriteSortie<COMETH_Data_Sortie_Baie>(lBaie, ref lNewFile, lDuree_Simul);
            }

            foreach (COMETH_Data_Sortie_Paroi_Opaque lParOp in aGroupe.Data_Sortie_Paroi_Opaque_Collection)
            {
                WriteSortie<COMETH_Data_Sortie_Paroi_Opaque>(lParOp, ref lNewFile, lDuree_Simul);
            }

            foreach (COMETH_Data_Sortie_Eclairage lEcla in aGroupe.Data_Sortie_Eclairage_Collection)
                WriteSortie<COMETH_Data_Sortie_Eclairage>(lEcla, ref lNewFile, lDuree_Simul);

            foreach (COMETH_Data_Sortie_Ventilateur_Local lVMR in aGroupe.Data_Sortie_Ventilateur_Local_Collection)
                WriteSortie<COMETH_Data_Sortie_Ventilateur_Local>(lVMR, ref lNewFile, lDuree_Simul);

            foreach (COMETH_Data_Sortie_Brasseur_Air lBrasseur in aGroupe.Data_Sortie_Brasseur_Air_Collection)
            {
                WriteSortie<COMETH_Data_Sortie_Brasseur_Air>(lBrasseur, ref lNewFile, lDuree_Simul);
            }
            for (int i = 0; i < (lDuree_Simul + 4); i++)
            {
                lGroupe_Writer.WriteLine(lNewFile[i].ToString());
            }

            lGroupe_Writer.Flush();
            lGroupe_Writer.Close();
        }
        /// <summary>
        /// The file name is "PCAD_&lt;Name&gt;_&lt;Index&gt;.csv". Including the Index keeps PCAD
        /// objects with the same Name in separate files.
        /// </summary>
        private void Send_To_Output(COMETH_Data_Sortie_PCAD aPCAD)
        {
            StringBuilder lBuilder = new StringBuilder("PCAD_");
            lBuilder.Append(aPCAD.Name + "_" + aPCAD.Index);
            lBuilder.Append(".csv");
            StreamWriter lPCAD_Writer = null;
            int lDuree_Simul = Cadenceur.Duree_Simul.Valeur;
            TryCatchOpenStreanWriter(lBuilder, Encoding.UTF8, ref lPCAD_Writer);
            List<StringBuilder> lNewFile = new List<StringBuilder>(lDuree_Simul + 4);
            for (int i = 0; i < (lDuree_Simul + 4); i++)
                lNewFile.Add(new StringBuilder());
            WriteSortiesCadenceur(ref lNewFile);
            WriteSortie<COMETH_Data_Sortie_PCAD>(aPCAD, ref lNewFile, lDuree_Simul);
            // The solar loop columns follow the PCAD columns directly.
            WriteSortie<COMETH_Data_Sortie_Boucle_Solaire>(aPCAD.Data_Sortie_Boucle_Solaire, ref lNewFile, lDuree_Simul);

            // Each distribution tank adds its generic assembly columns, followed by the columns of
            // its ECS intergroup distributions.
            foreach (COMETH_Data_Sortie_Ballon_PCAD lBal in aPCAD.Data_Sortie_Ballon_Distribution_PCAD_Collection)
            {
                WriteSortie<COMETH_Data_Sortie_Assemblage_Ballon_Generique>(lBal.Data_Sortie_Assemblage_Ballon_Generique, ref lNewFile, lDuree_Simul);
                foreach (COMETH_Data_Sortie_Distribution_Intergroupe lIntergroupe in lBal.Data_Sortie_Distribution_Intergroupe_ECS_Collection)
                    WriteSortie<COMETH_Data_Sortie_Distribution_Intergroupe>(lIntergroupe, ref lNewFile, lDuree_Simul);
            }

            
            for (int i = 0; i < (lDuree_Simul + 4); i++)
            {
                lPCAD_Writer.WriteLine(lNewFile[i].ToString());
            }
            lPCAD_Writer.Flush();
            lPCAD_Writer.Close();
        }


        /// <summary>
        /// Writes a single ventilation unit with the clock columns first. The two type tests are
        /// separate if statements, not an else chain. An object that matches neither type yields a
        /// file with only the two clock columns.
        /// </summary>
        public void Send_To_Output(NORBEMEX_Data_Sortie_Ventilation_Mecanique aVentMeca, string aFileName)
        {
            int lDuree_Simul = Cadenceur.Duree_Simul.Valeur;
            StreamWriter lProd_Writer = null;
            TryCatchOpenStreanWriter(new StringBuilder(aFileName), Encoding.UTF8, ref lProd_Writer);
            List<StringBuilder> lNewFile = new List<StringBuilder>(lDuree_Simul + 4);
            for (int i = 0; i < (lDuree_Simul + 4); i++)
                lNewFile.Add(new StringBuilder());
            WriteSortiesCadenceur(ref lNewFile);
            if (aVentMeca is COMETH_Data_Sortie_Ventilation_Mecanique)
            {
                // The Lorvolia subtype is tested before its base type so that its own tagged
                // properties are exported too.
                if (aVentMeca is COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)
                {
                    WriteSortie<COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia>((COMETH_Data_Sortie_Ventilation_Mecanique_Lorvolia)aVentMeca, ref lNewFile, lDuree_Simul);
                }
                else
                {
                    WriteSortie<COMETH_Data_Sortie_Ventilation_Mecanique>((COMETH_Data_Sortie_Ventilation_Mecanique)aVentMeca, ref lNewFile, lDuree_Simul);
                }
            }
            // Hybrid natural units are written with their own static type, so their specific
            // tagged properties are included.
            if (aVentMeca is COMETH_Data_Sortie_Ventilation_Naturelle_Hybride)
                WriteSortie<COMETH_Data_Sortie_Ventilation_Naturelle_Hybride>((COMETH_Data_Sortie_Ventilation_Naturelle_Hybride)aVentMeca, ref lNewFile, lDuree_Simul);

            for (int i = 0; i < (lDuree_Simul + 4); i++)
            {
                lProd_Writer.WriteLine(lNewFile[i].ToString());
            }

            lProd_Writer.Flush();
            lProd_Writer.Close();
        }

        /// <summary>
        /// Produces "EchangeurEG_&lt;Name&gt;.csv", a fixed eight-column table with one line per
        /// step, and an "NF"-prefixed copy of the name that holds the reflected column table. The
        /// name uses no Index, so two exchangers with the same Name share one path and the later
        /// one overwrites the earlier.
        /// </summary>
        private void Send_To_Output(COMETH_Data_Sortie_Echangeur_EG aEchEG)
        {
            StringBuilder lBuilderEchEG = new StringBuilder("EchangeurEG_");
            lBuilderEchEG.Append(aEchEG.Name);
            lBuilderEchEG.Append(".csv");
            StreamWriter lProd_Writer = null;
            StreamWriter lFichNoyauxEchangeur_Writer = null;
            int lDuree_Simul = Cadenceur.Duree_Simul.Valeur;
            TryCatchOpenStreanWriter(lBuilderEchEG, Encoding.UTF8, ref lProd_Writer);
            // Passing the builder into the concatenation uses its text, so the second file is
            // "NFEchangeurEG_<Name>.csv" under the same prefix.
            TryCatchOpenStreanWriter(new StringBuilder("NF" + lBuilderEchEG), Encoding.UTF8, ref lFichNoyauxEchangeur_Writer);
            StringBuilder line = new StringBuilder();

            //Fichier noyaux
            List<StringBuilder> lNewFile = new List<StringBuilder>(lDuree_Simul + 4);
            for (int i = 0; i < (lDuree_Simul + 4); i++)
                lNewFile.Add(new StringBuilder());
            WriteSortiesCadenceur(ref lNewFile);
            WriteSortie<COMETH_Data_Sortie_Echangeur_EG>(aEchEG, ref lNewFile, lDuree_Simul);
            for (int i = 0; i < (lDuree_Simul + 4); i++)
            {
                lFichNoyauxEchangeur_Writer.WriteLine(lNewFile[i].ToString());
            }
            lFichNoyauxEchangeur_Writer.Flush();
            lFichNoyauxEchangeur_Writer.Close();

            // The header line lists the eight fields in the same order in which each data line
            // below writes them.
            line.Append("Tsimul" + ";");
            line.Append("Temp_CW" + ";");
            line.Append("Temp_CW_prechauff" + ";");
            line.Append("Temp_EG" + ";");
            line.Append("Q_CW" + ";");
            line.Append("Q_EG" + ";");
            line.Append("Nut" + ";");
            line.Append("Efficacite échangeur" + ";");
            lProd_Writer.WriteLine(line);
            line.Remove(0, line.Length);

            int simul_duration = Cadenceur.Duree_Simul.Valeur;
            // This loop reads the same clock value as lDuree_Simul. Each of the seven O_ arrays
            // must hold at least that many values.
            for (int it = 0; it < simul_duration; it++)
            {
                line.Append(it + ";");
                line.Append(aEchEG.O_Temp_CW[it] + ";");
                line.Append(aEchEG.O_Temp_CW_prechauff[it] + ";");
                line.Append(aEchEG.O_Temp_EG[it] + ";");
                line.Append(aEchEG.O_Q_CW[it] + ";");
                line.Append(aEchEG.O_Q_EG[it] + ";");
                line.Append(aEchEG.O_NUT[it] + ";");
                line.Append(aEchEG.O_EE[it] + ";");
                lProd_Writer.WriteLine(line);
                line.Remove(0, line.Length);
            }
            // Closing the writer flushes any remaining buffered text.
            lProd_Writer.Close();
        }

        /// <summary>
        /// Builds one wide table per generation system, named "Generation_&lt;Name&gt;.csv". Two
        /// systems with the same Name write to the same path, so the later file replaces the
        /// earlier one. Column order: clock, regulation, then the hot, cold and ECS distribution
        /// chains, upstream sources, generators, and finally the two kinds of tank assembly.
        /// </summary>
        private void Send_To_Output(COMETH_Data_Sortie_Generation aGeneration)
        {
            StringBuilder lBuilder = new StringBuilder("Generation_");
            lBuilder.Append(aGeneration.Name);
            lBuilder.Append(".csv");
            StreamWriter lGeneration_Writer = null;
            int lDuree_Simul = Cadenceur.Duree_Simul.Valeur;
            TryCatchOpenStreanWriter(lBuilder, Encoding.UTF8, ref lGeneration_Writer);

            List<StringBuilder> lNewFile = new List<StringBuilder>(lDuree_Simul + 4);
            for (int i = 0; i < (lDuree_Simul + 4); i++)
                lNewFile.Add(new StringBuilder());
            WriteSortiesCadenceur(ref lNewFile);
            // The regulation object is the root of every collection walked below. Its columns come
            // right after the clock columns.
            WriteSortie<COMETH_Data_Sortie_Gestion_Regulation_Generation>(aGeneration.Data_Sortie_Gestion_Regulation_Generation, ref lNewFile, lDuree_Simul);

            // For each hot intergroup distribution, this writes the distribution, then its
            // regulation, then each of its group distributions. The cold and ECS loops below
            // repeat the same three-level pattern.
            foreach (COMETH_Data_Sortie_Distribution_Intergroupe lInterGro in aGeneration.Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Distribution_Intergroupe_Chaud_Collection)
            {
                WriteSortie<COMETH_Data_Sortie_Distribution_Intergroupe>(lInterGro, ref lNewFile, lDuree_Simul);
                WriteSortie<COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe>(lInterGro.Data_Sortie_Gestion_Regulation_Distribution_Intergroupe, ref lNewFile, lDuree_Simul);
                foreach (COMETH_Data_Sortie_Distribution_Groupe lDistGrp in lInterGro.Data_Sortie_Gestion_Regulation_Distribution_Intergroupe.Data_Sortie_Distribution_Collection)
                    WriteSortie<COMETH_Data_Sortie_Distribution_Groupe>(lDistGrp, ref lNewFile, lDuree_Simul);


            }
            foreach (COMETH_Data_Sortie_Distribution_Intergroupe lInterGroC in aGeneration.Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Distribution_Intergroupe_Froid_Collection)
            {
                WriteSortie<COMETH_Data_Sortie_Distribution_Intergroupe>(lInterGroC, ref lNewFile, lDuree_Simul);
                WriteSortie<COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe>(lInterGroC.Data_Sortie_Gestion_Regulation_Distribution_Intergroupe, ref lNewFile, lDuree_Simul);
                foreach (COMETH_Data_Sortie_Distribution_Groupe lDistGrpC in lInterGroC.Data_Sortie_Gestion_Regulation_Distribution_Intergroupe.Data_Sortie_Distribution_Collection)
                    WriteSortie<COMETH_Data_Sortie_Distribution_Groupe>(lDistGrpC, ref lNewFile, lDuree_Simul);
            }
            foreach (COMETH_Data_Sortie_Distribution_Intergroupe lInterGroECS in aGeneration.Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Distribution_Intergroupe_ECS_Collection)
            {
                WriteSortie<COMETH_Data_Sortie_Distribution_Intergroupe>(lInterGroECS, ref lNewFile, lDuree_Simul);
                WriteSortie<COMETH_Data_Sortie_Gestion_Regulation_Distribution_Intergroupe>(lInterGroECS.Data_Sortie_Gestion_Regulation_Distribution_Intergroupe, ref lNewFile, lDuree_Simul);
                foreach (COMETH_Data_Sortie_Distribution_Groupe lDistECS in lInterGroECS.Data_Sortie_Gestion_Regulation_Distribution_Intergroupe.Data_Sortie_Distribution_Collection)
                    WriteSortie<COMETH_Data_Sortie_Distribution_Groupe>(lDistECS, ref lNewFile, lDuree_Simul);
            }

            foreach (COMETH_Data_Sortie_Source_Amont lSource in aGeneration.Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Source_Amont_Collection)
            {
                WriteSortie<COMETH_Data_Sortie_Source_Amont>(lSource, ref lNewFile, lDuree_Simul);
            }


            foreach (COMETH_Data_Sortie_Generateur lGeneA in aGeneration.Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Generateur_Collection)
                WriteSortie<COMETH_Data_Sortie_Generateur>(lGeneA, ref lNewFile, lDuree_Simul);

            // Each assembly writes its own columns, then its generator, then its generic tank
            // assembly. It then writes the solar loop if present, followed by every generator
            // attached to the tank.
            foreach (COMETH_Data_Sortie_Assemblage_Ballon_Autre lAss in aGeneration.Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_Autre_Collection)
            {
                WriteSortie<COMETH_Data_Sortie_Assemblage_Ballon_Autre>(lAss, ref lNewFile, lDuree_Simul);
                WriteSortie<COMETH_Data_Sortie_Generateur>(lAss.Data_Sortie_Generateur, ref lNewFile, lDuree_Simul);
                WriteSortie<COMETH_Data_Sortie_Assemblage_Ballon_Generique>(lAss.Data_Sortie_Assemblage_Ballon_Generique, ref lNewFile, lDuree_Simul);
                // The solar loop is optional. When it is null, it is skipped and no columns are
                // added for it.
                if(lAss.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire != null) WriteSortie<COMETH_Data_Sortie_Boucle_Solaire>(lAss.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire, ref lNewFile, lDuree_Simul);
                foreach (COMETH_Data_Sortie_Generateur lBal in lAss.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
                    WriteSortie<COMETH_Data_Sortie_Generateur>(lBal, ref lNewFile, lDuree_Simul);

            }

            // Instantaneous assemblies follow exactly the same sequence as the assemblies above,
            // including the optional solar loop.
            foreach (COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane lAssAS in aGeneration.Data_Sortie_Gestion_Regulation_Generation.Data_Sortie_Assemblage_Ballon_AS_Instantane_Collection)
            {
                WriteSortie<COMETH_Data_Sortie_Assemblage_Ballon_AS_Instantane>(lAssAS, ref lNewFile, lDuree_Simul);
                WriteSortie<COMETH_Data_Sortie_Generateur>(lAssAS.Data_Sortie_Generateur, ref lNewFile, lDuree_Simul);
                WriteSortie<COMETH_Data_Sortie_Assemblage_Ballon_Generique>(lAssAS.Data_Sortie_Assemblage_Ballon_Generique, ref lNewFile, lDuree_Simul);
                if (lAssAS.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire != null) WriteSortie<COMETH_Data_Sortie_Boucle_Solaire>(lAssAS.Data_Sortie_Assemblage_Ballon_Generique.Data_Sortie_Boucle_Solaire, ref lNewFile, lDuree_Simul);
                foreach (COMETH_Data_Sortie_Generateur lBalAS in lAssAS.Data_Sortie_Assemblage_Ballon_Generique.Data_Generateur_Ballon_Collection)
                    WriteSortie<COMETH_Data_Sortie_Generateur>(lBalAS, ref lNewFile, lDuree_Simul);
            }

            // The rows are written only after every object has added its columns, so each line
            // already holds its complete set of fields.
            for (int i = 0; i < (lDuree_Simul + 4); i++)
            {
                lGeneration_Writer.WriteLine(lNewFile[i].ToString());
            }
            lGeneration_Writer.Flush();
            lGeneration_Writer.Close();
        }

        /// <summary>
        /// An I/O failure other than a missing directory or drive or a too long path posts a status
        /// asking the user to close the file, waits one second and retries; other exceptions
        /// propagate. The method returns only with an open writer. The writer overwrites an
        /// existing file rather than appending.
        /// </summary>
        private void TryCatchOpenStreanWriter(StringBuilder a_FileName, Encoding a_Encoding, ref StreamWriter a_Stream)
        {
            // The loop exits only through the return after a successful open, or through the
            // rethrow.
            while (true)
            {
                try
                {
                    // The full path is the prefix followed by the builder's text. Passing false as
                    // the append flag truncates any existing file.
                    a_Stream = new StreamWriter(m_DLL_Directory + a_FileName, false, a_Encoding);
                    return;
                }
                catch (IOException e)
                {
                    // These errors would not go away by waiting, so retrying them would loop
                    // forever while repeatedly posting the close-file status.
                    if (e is DirectoryNotFoundException || e is DriveNotFoundException || e is PathTooLongException)
                        throw;
                    // Posts a status message naming the file, then pauses one second before the
                    // next attempt.
                    COMETH.COMETH_Status.Status.Declenche_Status("Veuillez fermer le fichier " + a_FileName.ToString());
                    System.Threading.Thread.Sleep(1000);
                }
            }
        }

        /// <summary>
        /// Copies one prefixed file to another prefixed name, overwriting the target. Any failure
        /// posts a close-file status, waits one second and retries.
        /// </summary>
        private void TryCatchCopy(string aFileFullName, string aCopyName)
        {
            try
            {
                // Both the source and the target paths get the m_DLL_Directory prefix.
                File.Copy(m_DLL_Directory + aFileFullName, m_DLL_Directory + aCopyName, true);
            }
            catch
            {
                COMETH.COMETH_Status.Status.Declenche_Status("Veuillez fermer le fichier " + aCopyName.ToString());
                System.Threading.Thread.Sleep(1000);
                // The retry is a recursive call, so the method returns only after a copy succeeds.
                TryCatchCopy(aFileFullName, aCopyName);
            }
        }
    }
}
