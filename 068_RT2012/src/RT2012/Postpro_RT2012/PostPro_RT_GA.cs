/*
 * Writes the results of one RT2012 calculation as a semicolon-separated file, then copies it to
 * Sortie.csv in the same output directory. Write_RT2012_Output stores the output directory in a
 * static field, opens the file, builds a project header, and then picks the tables by calculation
 * mode: needs for mode B, consumptions plus generation undersizing flags for mode C, and comfort
 * temperatures per group for CE1 and Hiver. All text goes into one StringBuilder, which the
 * helpers either fill directly or extend with the builders they return. That text is written in a
 * single call. The open and copy helpers read the static directory, so it must be set before they
 * run.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using RT2012.Entree;
using RT2012.Entree.Eex;
using RT2012.Sortie.RT_Data_Sortie_C;
using RT2012.Sortie.RT_Data_Sortie_B;
using RT2012.Sortie.RT_Data_Sortie_E;
using RT2012.Sortie.RT_Data_Sortie_Periodique;
using RT2012.Sortie.RT_Data_Sortie_Gen;
using System.IO;
using System.Resources;
using COMETH;


namespace RT2012.Postpro_RT2012
{
    /// <summary>
    /// Holds only static helpers and one static field, so each call to Write_RT2012_Output
    /// overwrites the state of the previous run.
    /// </summary>
    class PostPro_RT_GA
    {
        /// <summary>
        /// Output directory of the current run. Write_RT2012_Output sets it before any file access,
        /// and both retry helpers read it. It is joined to file names by plain string
        /// concatenation, so it must already end with a path separator for the files to land inside
        /// it.
        /// </summary>
        static string m_DLL_Directory;

        //Creation du fichier de sortie.csv qui servira pour le moteur d'export RT2012
        public static void Write_RT2012_Output(RT2012.Sortie.RT_Data_Sortie_Projet aSortie_Projet
            , RT2012.Extensions.Enums.E_Mode_de_calcul aMode, RT2012.Extensions.E_Type_Etude_Sensibilite aType_Etude_Sensibilite
            , string anOutput_Directory)
        {
            // The Tic reference pass (CalculE_Ete) produces no results file at all, neither the detailed one nor the summary
            // copy.
            if (aMode == RT2012.Extensions.Enums.E_Mode_de_calcul.CalculE_Ete) return;

            // The file is opened before any text is built, so a locked file is reported to the
            // user before the tables are assembled in memory.
            StringBuilder filename = new StringBuilder();
            // StreamWriter given Encoding.UTF8 writes a byte-order mark first, so readers that
            // honor it decode the accented French labels correctly.
            Encoding enc8 = Encoding.UTF8;
            // Filled in by TryCatchOpenStreanWriter through its ref parameter. If that call
            // throws, this method exits before the writer is used.
            StreamWriter stream_TH_C_Conso = null;
            // Must be assigned before the open and copy helpers below, because they build their
            // paths from this static field rather than from a parameter.
            m_DLL_Directory = anOutput_Directory;
            // Creates the directory, including missing parents. Without it the open would raise
            // DirectoryNotFoundException, which the open helper rethrows instead of retrying.
            if (!Directory.Exists(m_DLL_Directory)) Directory.CreateDirectory(m_DLL_Directory);
            // Name example: mode CalculC with the conventional study gives Resultats_CalculC.csv.
            // Any other study type appends its enum name after an underscore, so each sensitivity
            // variant keeps its own file next to the conventional one.
            if (aType_Etude_Sensibilite == RT2012.Extensions.E_Type_Etude_Sensibilite.Etude_Conventionnelle)
                filename.Append("Resultats_" + aMode.ToString() + ".csv");                
            else filename.Append("Resultats_" + aMode.ToString() + "_"+ aType_Etude_Sensibilite.ToString() + ".csv");

            // Returns only once the file is open, retrying every second while it is locked. The
            // append flag is false, so an existing file of the same name is overwritten.
            TryCatchOpenStreanWriter(filename, enc8, ref stream_TH_C_Conso);
            // Receives the whole CSV text. Rows end with "\n;", so the next row starts with an
            // empty first cell. The extra separators before each label and value place them in
            // fixed columns.
            StringBuilder Title = new StringBuilder();
            Title.Append(";;;Projet de calcul;;");
            // Each header row has three empty cells, the label, one empty cell, then the value.
            // For example, the project row ends up as ";;;Projet de calcul;;" followed by the
            // project name.
            Title.Append(aSortie_Projet.Name+"\n;");

            //affichage du mode de calcul
            Title.Append(";;Mode de calcul;;");
            // The enum name is written as is, so the header shows the same mode text as the file
            // name.
            Title.Append(aMode.ToString()+"\n;");

            //département
            Title.Append(";;Departement;;");
            // Departement is turned into text with ToString, so its format is whatever that type
            // produces.
            Title.Append(aSortie_Projet.Departement.ToString() + "\n;");

            // This row carries only a label and no value cell.
            Title.Append(";;Date des fichiers météo;;\n;");
            Title.Append(";;Zone climatique d'été;;");
            Title.Append(aSortie_Projet.Zone_Climatique_Ete+"\n;");
            Title.Append(";;Zone climatique d'hiver;;");
            Title.Append(aSortie_Projet.Zone_Climatique_Hiver+"\n;");
            Title.Append(";;Altitude;;");
            // Altitude is also written with ToString, so the decimal separator follows the current
            // culture. Doubles elsewhere in this file are concatenated the same way.
            Title.Append(aSortie_Projet.Altitude.ToString()+"\n;");
            // A bare newline ends the header with a row that has no leading empty cell, before the
            // mode-specific tables.
            Title.Append("\n");

            // Mode B writes needs per building. Mode C writes consumptions per building, then the
            // undersizing indicators once for the whole project. CE1 and Hiver write comfort
            // temperatures per group. Any other mode throws, and no copy to Sortie.csv is made.
            if (aMode == RT2012.Extensions.Enums.E_Mode_de_calcul.CalculB)
            {
                // One block per building, in collection order. Each call appends its tables
                // straight into Title.
                foreach (RT_Data_Sortie_Batiment_B Calc_BB in aSortie_Projet.Data_Sortie_Batiment_B_Collection)
                    Send_To_Output_BBIO(Calc_BB, Title);
            }
            else if (aMode == RT2012.Extensions.Enums.E_Mode_de_calcul.CalculC)
            {
                // Buildings are written one after another. Each block ends with a newline added by
                // Send_To_Output_C.
                foreach (RT_Data_Sortie_Batiment_C bat in aSortie_Projet.Data_Sortie_Batiment_C_Collection)
                    Send_To_Output_C(bat, Title);
                // Called once after all buildings, so the indicator table covers every generation
                // of the project rather than being repeated per building. The returned builder is
                // the same Title, so ignoring it loses nothing.
                Affichage_Indicateurs_Sous_Dimensionnement(aSortie_Projet.Data_Sortie_Generation_Collection, Title); 
		    }
            else if (aMode == RT2012.Extensions.Enums.E_Mode_de_calcul.CalculE_CE1 || aMode == RT2012.Extensions.Enums.E_Mode_de_calcul.CalculE_Hiver)
            {
                // Walks building, then zone, then group. Only groups produce rows, so buildings or
                // zones without groups leave no trace in the file.
                foreach (RT_Data_Sortie_Batiment_E aSortie_Batiment in
                    aSortie_Projet.Data_Sortie_Batiment_E_Collection)
                {
                    
                    foreach (RT_Data_Sortie_Zone_E aSortie_Zone in
                        aSortie_Batiment.Data_Sortie_Zone_E_Collection)
                    {
                        //titre des groupes
                        foreach (RT_Data_Sortie_Groupe_E aSortie_Groupe in
                            aSortie_Zone.Data_Sortie_Groupe_E_Collection)
                        {
                            // These header rows are written again before every group, not once per
                            // table, so each group row sits under its own heading.
                            Title.Append(";;;Températures intérieures de confort;\n;");
                            Title.Append(";;;");
                            // After the ";" that ended the previous row, ";;;" puts "Tic (°C)" in
                            // the fifth cell. This matches where Send_To_Output_TIC places the Tic
                            // value.
                            Title.Append("Tic (°C);");
                            Title.Append("Tic_Ref (°C);");
                            Title.Append("Type de groupe"+"\n;");
                            // Adds a row holding a single empty cell between the heading and the
                            // group row.
                            Title.Append("\n;");
                            Send_To_Output_TIC(aSortie_Groupe, Title);
                        }
                    }
                }
            }
            else
            {
                // Because CalculE_Ete already returned at the top, reaching this branch means the
                // mode is none of B, C, CE1 or Hiver.
                throw new NotSupportedException("Mode de calcul non supporté");
            }
            
                       
            // Writes the whole text in one call, followed by a line terminator.
            stream_TH_C_Conso.WriteLine(Title);
            // Empties the builder after it has been written.
            Title.Remove(0, Title.Length);
            // Closing flushes the buffered text to disk. The copy below reads the file from disk,
            // so it must come after this close.
            stream_TH_C_Conso.Close();

            // Overwrites any earlier Sortie.csv in the same directory. That fixed name therefore
            // holds the latest file written by this method, whatever its mode or study type.
            TryCatchCopy(filename.ToString(), "Sortie.csv");
        }

        /// <summary>
        /// Adds one column to each of six row builders owned by Title_Of_Zone_BBIO: two heading
        /// variants (energy unit and points) and the group's annual heating, cooling, lighting and
        /// Bbio values. Calling it once per group, in order, keeps every value under its heading.
        /// For example, groups 1 and 2 give the heading
        /// "Groupe1(KWh/m2SHON_RT);Groupe2(KWh/m2SHON_RT);" and a value row with the two annual
        /// heating values.
        /// </summary>
        public static void Send_To_Output_BBIO(RT_Data_Sortie_Groupe_B aGroupe,
                    StringBuilder aAnnuelChaud, StringBuilder aAnnuelFroid, StringBuilder aAnnuelEcl,
                    StringBuilder aAnnuelBio, StringBuilder aTitle,StringBuilder aTitleBiocl)
        {
            // The energy-unit heading is shared by three tables, and the points heading by the
            // Bbio table. This is why two heading builders are filled for one group.
            aTitle.Append("Groupe" + aGroupe.Index + "(KWh/m2SHON_RT);");
            aTitleBiocl.Append("Groupe" + aGroupe.Index + "(Points);");
            //annuel
            aAnnuelChaud.Append(aGroupe.O_B_Ch_annuel + ";");
            aAnnuelFroid.Append(aGroupe.O_B_Fr_annuel + ";");
            aAnnuelEcl.Append(aGroupe.O_B_Ecl_annuel + ";");
            aAnnuelBio.Append(aGroupe.O_Bbio_pts_annuel + ";");
        }

        /// <summary>
        /// Builds four small annual tables for one zone: heating, cooling, lighting and Bbio. Each
        /// has a heading row of group columns and one row of values, and all four are appended to
        /// aTitle. Groups are collected into separate builders first, because each table needs its
        /// full heading row before its value row.
        /// </summary>
        public static void Title_Of_Zone_BBIO(RT_Data_Sortie_Zone_B aZone, StringBuilder aTitle)
        {
            //annuel
            StringBuilder aAnnuelChaud = new StringBuilder();
            StringBuilder aAnnuelFroid = new StringBuilder();
            StringBuilder aAnnuelEcl = new StringBuilder();
            StringBuilder aAnnuelBio = new StringBuilder();
            StringBuilder aTitleBiose = new StringBuilder();
            StringBuilder aTitleBiocl = new StringBuilder();
            // Group order in the zone's collection fixes the column order of all four tables.
            foreach (RT_Data_Sortie_Groupe_B aSortie in
                    aZone.Data_Sortie_Groupe_B_Collection)
            {
                Send_To_Output_BBIO(aSortie, aAnnuelChaud, aAnnuelFroid, aAnnuelEcl,
                            aAnnuelBio, aTitleBiose, aTitleBiocl);
            }


            aTitle.Append(";;; Besoins de chaud annuel (KWh/m2SHON_RT)\n;");
            // The heading row is the zone label, an empty cell, then the group headings. The value
            // row starts with two empty cells after its leading one. So after "\n;", Groupe1 and
            // its value both fall in the fourth cell.
            aTitle.Append("Zone" + aZone.Index + "(KWh/m2SHON_RT);;" + aTitleBiose);
            aTitle.Append("\n;");
            aTitle.Append(";;" + aAnnuelChaud);
            aTitle.Append("\n;");
            aTitle.Append(";;; Besoins de froid annuel(KWh/m2SHON_RT)\n;");
            aTitle.Append("Zone" + aZone.Index + "(KWh/m2SHON_RT);;" + aTitleBiose);
            aTitle.Append("\n;");
            aTitle.Append(";;" + aAnnuelFroid);
            aTitle.Append("\n;");
            aTitle.Append(";;; Besoins d'eclairage annuel (KWh/m2SHON_RT)\n;");
            aTitle.Append("Zone" + aZone.Index + "(KWh/m2SHON_RT);;" + aTitleBiose);
            aTitle.Append("\n;");
            aTitle.Append(";;" + aAnnuelEcl);
            aTitle.Append("\n;");
            aTitle.Append(";;; Besoin bioclimatique annuel (Points)\n;");
            // The Bbio table uses the points heading, since Bbio values are in points rather than
            // kWh per m2.
            aTitle.Append("Zone" + aZone.Index + "(Points);;" + aTitleBiocl);
            aTitle.Append("\n;");
            aTitle.Append(";;" + aAnnuelBio);
            // The last table ends with a plain newline. The next zone's first title row therefore
            // begins at the first column instead of after an empty cell.
            aTitle.Append("\n");
        }

        /// <summary>
        /// Adds one row per need to each of four builders. Each row holds the zone label, SHON_RT,
        /// twelve monthly values read at indexes 0 to 11, and the annual total. The Bbio row also
        /// carries Bbio_Max. Rows end with "\n;", so rows from successive zones stack under the
        /// building row.
        /// </summary>
        public static void Send_To_Output_BBIO(RT_Data_Sortie_Zone_B aZone,
                    StringBuilder aTitleChaud, StringBuilder aTitleFroid, StringBuilder aTitleEcl,
                    StringBuilder aTitleBio)
        {
            // The leading ";", after the "\n;" that ended the previous row, puts the zone label in
            // the third cell. The building label is in the second. The two separators after the
            // label put SHON_RT in the fifth cell, the same as on the building row.
            aTitleChaud.Append(";Zone" + aZone.Index + "(KWh/m2SHON_RT);;");
            aTitleChaud.Append(aZone.O_Shon_RT + ";");
            for (int mois = 0; mois < 12; mois++)
            {
                aTitleChaud.Append(aZone.O_B_Ch_mois[mois].Valeur + ";");
            }
            aTitleChaud.Append(aZone.O_B_Ch_annuel + "\n;");

            //froid
            aTitleFroid.Append(";Zone" + aZone.Index + "(KWh/m2SHON_RT);;");
            aTitleFroid.Append(aZone.O_Shon_RT + ";");
            for (int mois = 0; mois < 12; mois++)
            {
                aTitleFroid.Append(aZone.O_B_Fr_mois[mois].Valeur + ";");
            }
            aTitleFroid.Append(aZone.O_B_Fr_annuel + "\n;");
            //eclairage
            aTitleEcl.Append(";Zone" + aZone.Index + "(KWh/m2SHON_RT);;");
            aTitleEcl.Append(aZone.O_Shon_RT + ";");
            for (int mois = 0; mois < 12; mois++)
            {
                aTitleEcl.Append(aZone.O_B_Ecl_mois[mois].Valeur + ";");
            }
            aTitleEcl.Append(aZone.O_B_Ecl_annuel + "\n;");
            //bio
            aTitleBio.Append(";Zone" + aZone.Index + "(Points);;");
            aTitleBio.Append(aZone.O_Shon_RT + ";");
            for (int mois = 0; mois < 12; mois++)
            {
                aTitleBio.Append(aZone.O_Bbio_pts_mois[mois].Valeur + ";");
            }
            // Unlike the other three rows, the Bbio row ends with an extra Bbio_Max cell, matching
            // the "BBIO Max" heading of that table.
            aTitleBio.Append(aZone.O_Bbio_pts_annuel + ";");
            aTitleBio.Append(aZone.O_Bbio_Max + "\n;");
        }

        /// <summary>
        /// Writes the four monthly need tables for one building. A single pass over the zones fills
        /// the four zone-row builders and the per-zone annual tables. Then, for each need, it
        /// writes a heading row (SHON_RT, months 1 to 12, total), the building row, and the zone
        /// rows. The per-zone annual tables come last, after two separator rows.
        /// </summary>
        public static void Send_To_Output_BBIO(RT_Data_Sortie_Batiment_B aBatiment, StringBuilder aTitle)
        {
            StringBuilder aTitleChaud = new StringBuilder();
            StringBuilder aTitleFroid = new StringBuilder();
            StringBuilder aTitleEcl = new StringBuilder();
            StringBuilder aTitleBio = new StringBuilder();
            StringBuilder aTitleTot = new StringBuilder();
            // Both calls must run for every zone before any table is written, because the tables
            // below embed these builders' finished contents.
            foreach (RT_Data_Sortie_Zone_B aZone in aBatiment.Data_Sortie_Zone_B_Collection)
            {
                Send_To_Output_BBIO(aZone, aTitleChaud, aTitleFroid, aTitleEcl, aTitleBio);
                Title_Of_Zone_BBIO(aZone, aTitleTot);
            }

            //besoin chaud
            aTitle.Append("\n;;;;Besoins de chaud (KWh/m2SHON_RT)\n;"); //bilan de chaud
            aTitle.Append(";;;SHON_RT;");
            // The heading numbers months 1 to 12, while data is read at indexes 0 to 11, so the
            // column labelled i holds the value at index i - 1.
            for (int i = 1; i < 13; i++)
            {
                aTitle.Append(i + ";");
            }
            aTitle.Append("Total annuel\n;");//titre des zones
            // After the "\n;" that ended the heading row, "Batiment1(KWh/m2SHON_RT);;;" puts the
            // building label in the second cell and SHON_RT in the fifth, matching the heading.
            aTitle.Append("Batiment" + aBatiment.Index + "(KWh/m2SHON_RT);;;");
            aTitle.Append(aBatiment.O_Shon_RT + ";");
            for (int mois = 0; mois < 12; mois++)
            {
                aTitle.Append(aBatiment.O_B_Ch_mois[mois].Valeur + ";");
            }
            aTitle.Append(aBatiment.O_B_Ch_annuel + "\n;");
            //resultats des zones et batiments valeurs de chaud
            aTitle.Append(aTitleChaud);
            //besoin de froid
            aTitle.Append(";;;Besoins de froid (KWh/m2SHON_RT)\n;"); //bilan de froid
            aTitle.Append(";;;SHON_RT;");
            for (int i = 1; i < 13; i++)
            {
                aTitle.Append(i + ";");
            }
            aTitle.Append("Total annuel\n;");//titre des zones
            aTitle.Append("Batiment" + aBatiment.Index + " (KWh/m2SHON_RT);;;");
            aTitle.Append(aBatiment.O_Shon_RT + ";");
            for (int mois = 0; mois < 12; mois++)
            {
                aTitle.Append(aBatiment.O_B_Fr_mois[mois].Valeur + ";");
            }
            aTitle.Append(aBatiment.O_B_Fr_annuel + "\n;");
            //resultats des zones et batiments valeurs de froid
            aTitle.Append(aTitleFroid);
            //besoin de eclairage
            aTitle.Append(";;;Besoins d'eclairage (KWh/m2SHON_RT)\n;"); //bilan d'eclairage
            aTitle.Append(";;;SHON_RT;");
            for (int i = 1; i < 13; i++)
            {
                aTitle.Append(i + ";");
            }
            aTitle.Append("Total annuel\n;");//titre des zones
            aTitle.Append("Batiment" + aBatiment.Index + " (KWh/m2SHON_RT);;;");
            aTitle.Append(aBatiment.O_Shon_RT + ";");
            for (int mois = 0; mois < 12; mois++)
            {
                aTitle.Append(aBatiment.O_B_Ecl_mois[mois].Valeur + ";");
            }
            aTitle.Append(aBatiment.O_B_Ecl_annuel + "\n;");
            //resultats des zones et batiments valeurs d'eclairage
            aTitle.Append(aTitleEcl);
            //besoin de bio
            aTitle.Append(";;;Besoins bioclimatique (Points)\n;"); //bilan bioclimatique
            aTitle.Append(";;;SHON_RT;");
            for (int i = 1; i < 13; i++)
            {
                aTitle.Append(i + ";");
            }
            // The Bbio table has an extra BBIO Max heading, matched by the extra value on the
            // building row and on each zone row.
            aTitle.Append("Total annuel; BBIO Max" + "\n;");//titre des zones
            aTitle.Append("Batiment " + aBatiment.Index + "(Points);;;");
            aTitle.Append(aBatiment.O_Shon_RT + ";");
            for (int mois = 0; mois < 12; mois++)
            {
                aTitle.Append(aBatiment.O_Bbio_pts_mois[mois].Valeur + ";");
            }
            aTitle.Append(aBatiment.O_Bbio_pts_annuel + ";" + aBatiment.O_Bbio_Max + "\n;");
            //resultats des zones et batiments valeurs bioclimatiques
            aTitle.Append(aTitleBio);

            //affiche les valeurs de chaque zone et du batiment
            aTitle.Append("\n;\n;");
            aTitle.Append(aTitleTot);
        }

        /// <summary>
        /// Appends one cell to each of four builders: the group's annual heating, cooling and
        /// hot-water primary values, and its annual lighting value. The remaining builders are left
        /// as passed.
        /// </summary>
        public static void Create_Output_C_Annuel_By_Groupe(RT_Data_Sortie_Groupe_C aGroupe,
                    StringBuilder aTable_Conso_Ch, StringBuilder aTable_Conso_Fr, StringBuilder aTable_Conso_Ecl,
                    StringBuilder aTable_Conso_Vent, StringBuilder aTable_Conso_Auxs, StringBuilder aTable_Prod_PV, StringBuilder aTable_Conso_ECS)
        {
            aTable_Conso_Ch.Append(aGroupe.O_Cep_ch_annuel + ";");
            aTable_Conso_Fr.Append(aGroupe.O_Cep_fr_annuel + ";");
            aTable_Conso_ECS.Append(aGroupe.O_Cep_ecs_annuel + ";");
            aTable_Conso_Ecl.Append(aGroupe.O_Cef_ecl_annuel + ";");
        }

        /// <summary>
        /// Writes the zone's row into six of the seven monthly builders: zone label, SHON_RT,
        /// twelve monthly values at indexes 0 to 11, and the annual value, ending with "\n;".
        /// aTable_Prod_PV is left as passed.
        /// </summary>
        public static void Create_Output_C_By_Zone(RT_Data_Sortie_Zone_C aZone,
                    StringBuilder aTable_Conso_Ch, StringBuilder aTable_Conso_Fr, StringBuilder aTable_Conso_Ecl,
                    StringBuilder aTable_Conso_Vent, StringBuilder aTable_Conso_Auxs, StringBuilder aTable_Prod_PV, StringBuilder aTable_Conso_ECS)
        {
            // Same layout as the need tables. After the preceding "\n;", ";Zone1;;" puts the zone
            // label in the third cell and SHON_RT in the fifth, under the column of the building
            // row built by Calcul_Mensuel.
            aTable_Conso_Ch.Append(";Zone" + aZone.Index + ";;" + aZone.O_Shon_RT + ";");
            aTable_Conso_Fr.Append(";Zone" + aZone.Index + ";;" + aZone.O_Shon_RT + ";");
            aTable_Conso_ECS.Append(";Zone" + aZone.Index + ";;" + aZone.O_Shon_RT + ";");
            aTable_Conso_Ecl.Append(";Zone" + aZone.Index + ";;" + aZone.O_Shon_RT + ";");
            aTable_Conso_Vent.Append(";Zone" + aZone.Index + ";;" + aZone.O_Shon_RT + ";");
            aTable_Conso_Auxs.Append(";Zone" + aZone.Index + ";;" + aZone.O_Shon_RT + ";");

            // The loops read indexes 0 to 11 of each monthly collection, so each must hold at
            // least twelve entries.
            for (int mois = 0; mois < 12; mois++)
            {
                aTable_Conso_Ch.Append(aZone.O_Cep_ch_mois[mois].Valeur + ";");
            }
            aTable_Conso_Ch.Append(aZone.O_Cep_ch_annuel + "\n;");

            for (int mois = 0; mois < 12; mois++)
            {
                aTable_Conso_Fr.Append(aZone.O_Cep_fr_mois[mois].Valeur + ";");
            }
            aTable_Conso_Fr.Append(aZone.O_Cep_fr_annuel + "\n;");
            for (int mois = 0; mois < 12; mois++)
            {
                aTable_Conso_ECS.Append(aZone.O_Cep_ecs_mois[mois].Valeur + ";");
            }
            aTable_Conso_ECS.Append(aZone.O_Cep_ecs_annuel + "\n;");
            for (int mois = 0; mois < 12; mois++)
            {
                aTable_Conso_Ecl.Append(aZone.O_Cep_ecl_mois[mois].Valeur + ";");
            }
            aTable_Conso_Ecl.Append(aZone.O_Cep_ecl_annuel + "\n;");


            for (int mois = 0; mois < 12; mois++)
            {
                aTable_Conso_Vent.Append(aZone.O_Cep_aux_ventilateur_mois[mois].Valeur + ";");
            }
            aTable_Conso_Vent.Append(aZone.O_Cep_aux_ventilateur_annuel + "\n;");
            for (int mois = 0; mois < 12; mois++)
            {
                aTable_Conso_Auxs.Append(aZone.O_Cep_aux_distribution_mois[mois].Valeur + ";");
            }
            aTable_Conso_Auxs.Append(aZone.O_Cep_aux_distribution_annuel + "\n;");
        }

        /// <summary>
        /// Writes every C-mode table for one building, in a fixed order. First the annual totals,
        /// then seven monthly tables, each pairing the building row with its zone rows. Then four
        /// annual breakdowns: by use in final and primary energy, and by energy type in final and
        /// primary energy.
        /// </summary>
        public static void Send_To_Output_C(RT_Data_Sortie_Batiment_C aBatiment, StringBuilder aTitle)
        {

            StringBuilder aTable_Conso_Ch = new StringBuilder();
            StringBuilder aTable_Conso_Fr = new StringBuilder();
            StringBuilder aTable_Conso_Ecl = new StringBuilder();
            StringBuilder aTable_Conso_Vent = new StringBuilder();
            StringBuilder aTable_Conso_Auxs = new StringBuilder();
            StringBuilder aTable_Prod_PV = new StringBuilder();
            StringBuilder aTable_Conso_ECS = new StringBuilder();
            // Zone rows are built first, because each Calcul_Mensuel call below copies one of
            // these builders into its table.
            foreach (RT_Data_Sortie_Zone_C aZone in aBatiment.Data_Sortie_Zone_C_Collection)
            {
                Create_Output_C_By_Zone(aZone, aTable_Conso_Ch, aTable_Conso_Fr, aTable_Conso_Ecl,
                                    aTable_Conso_Vent, aTable_Conso_Auxs, aTable_Prod_PV, aTable_Conso_ECS);
            }

            //1er affichage : Consommations Annuelles, tous Postes et tous Usages confondues
            aTitle.Append(Calcul_Conso_Ann_Energies_Primaires(aBatiment));

            //Ajout du calcul pour les colones appeles par la suite
            //Consommations mensuelles en énergie primaire de chauffage" = aTable_Conso_Ch
            aTitle.Append(Calcul_Mensuel(aBatiment.O_Shon_RT, new StringBuilder("Consommations mensuelles en énergie primaire de chauffage"),
                                        new StringBuilder("kWh/m2SHON_RT"),
                                        aTable_Conso_Ch,
                                        aBatiment.O_Cep_ch_mois, aBatiment.O_Cep_ch_annuel, aBatiment.Index));
            // Each call returns a fresh builder. Appending it right away keeps the tables in the
            // order of these calls.
            aTitle.Append(Calcul_Mensuel(aBatiment.O_Shon_RT, new StringBuilder("Consommations mensuelles en énergie primaire de refroidissement"),
                                        new StringBuilder("kWh/m2SHON_RT"),
                                        aTable_Conso_Fr,
                                        aBatiment.O_Cep_fr_mois, aBatiment.O_Cep_fr_annuel, aBatiment.Index));
            aTitle.Append(Calcul_Mensuel(aBatiment.O_Shon_RT, new StringBuilder("Consommations mensuelles en énergie primaire pour l'eau chaude sanitaire"),
                                        new StringBuilder("kWh/m2SHON_RT"),
                                        aTable_Conso_ECS,
                                        aBatiment.O_Cep_ecs_mois, aBatiment.O_Cep_ecs_annuel, aBatiment.Index));
            aTitle.Append(Calcul_Mensuel(aBatiment.O_Shon_RT, new StringBuilder("Consommations mensuelles en énergie primaire d'éclairage"),
                                        new StringBuilder("kWh/m2SHON_RT"),
                                        aTable_Conso_Ecl,
                                        aBatiment.O_Cep_ecl_mois, aBatiment.O_Cep_ecl_annuel, aBatiment.Index));
            aTitle.Append(Calcul_Mensuel(aBatiment.O_Shon_RT, new StringBuilder("Consommations  mensuelles en énergie primaire des auxiliaires de la  ventilation"),
                                        new StringBuilder("kWh/m2SHON_RT"),
                                        aTable_Conso_Vent,
                                        aBatiment.O_Cep_aux_ventilateur_mois, aBatiment.O_Cep_aux_ventilateur_annuel, aBatiment.Index));
            aTitle.Append(Calcul_Mensuel(aBatiment.O_Shon_RT, new StringBuilder("Consommations  mensuelles en énergie primaire des auxiliaires de distribution"),
                                        new StringBuilder("kWh/m2SHON_RT"),
                                        aTable_Conso_Auxs,
                                        aBatiment.O_Cep_aux_distribution_mois, aBatiment.O_Cep_aux_distribution_annuel, aBatiment.Index));
            //Production photovoltaïque en énergie primaire" = aTable_Prod_PV
            aTitle.Append(Calcul_Mensuel(aBatiment.O_Shon_RT, new StringBuilder("Production photovoltaïque en énergie primaire"),
                                        new StringBuilder("kWh/m2SHON_RT"),
                                        aTable_Prod_PV,
                                        aBatiment.O_ep_Pro_PV_mois, aBatiment.O_ep_Pro_PV_annuel, aBatiment.Index));

            // 3ème affichage
            aTitle.Append(Calcul_Poste_Finale(aBatiment));
            // 4ème affichage
            aTitle.Append(Calcul_Poste_Primaire(aBatiment));
            // 5ème affichage
            aTitle.Append(Calcul_Type_Energie_Finale(aBatiment));
            // 6ème affichage
            aTitle.Append(Calcul_Type_Energie_Primaire(aBatiment));
            // Calcul_Type_Energie_Primaire adds no closing newline of its own. This one ends that
            // table and separates this building's block from the next.
            aTitle.Append("\n");
        }

        /// <summary>
        /// Builds one monthly table and returns it as a new builder for the caller to append. It
        /// contains a title row with the unit in brackets, a heading row, the building row, the
        /// zone rows from lTitleEcl, and a closing newline. The building row holds aShon, the
        /// twelve values at indexes 0 to 11 of aMensuel, and Annuelm exactly as passed, not summed
        /// from the months.
        /// </summary>
        private static StringBuilder Calcul_Mensuel(double aShon, StringBuilder aTitle_Energie, StringBuilder aUnite, StringBuilder lTitleEcl, RT_Data_Sortie_Mensuelle_Collection aMensuel, double Annuelm, int aNumBatiment)
        {
            StringBuilder aTableTot_Conso_Ecl = new StringBuilder();
            // aTitle_Energie and aUnite are StringBuilders joined through their ToString. For
            // example, unit "kWh/m2SHON_RT" gives a title cell ending in " (kWh/m2SHON_RT)".
            aTableTot_Conso_Ecl.Append(";;;" + aTitle_Energie + " (" + aUnite + ")\n;");
            // The ";" that ended the title row plus ";;;" puts "SHON_RT (m2)" in the fifth cell.
            // This is the column where the building row and the zone rows also put SHON_RT.
            aTableTot_Conso_Ecl.Append(";;;SHON_RT (m2);1;");
            aTableTot_Conso_Ecl.Append("2;");
            aTableTot_Conso_Ecl.Append("3;");
            aTableTot_Conso_Ecl.Append("4;");
            aTableTot_Conso_Ecl.Append("5;");
            aTableTot_Conso_Ecl.Append("6;");
            aTableTot_Conso_Ecl.Append("7;");
            aTableTot_Conso_Ecl.Append("8;");
            aTableTot_Conso_Ecl.Append("9;");
            aTableTot_Conso_Ecl.Append("10;");
            aTableTot_Conso_Ecl.Append("11;");
            aTableTot_Conso_Ecl.Append("12;");
            aTableTot_Conso_Ecl.Append("Total annuel\n;");

            // The building label uses the building's Index passed in as aNumBatiment, and lands in
            // the second cell.
            aTableTot_Conso_Ecl.Append("Batiment" + aNumBatiment + ";;;");
            aTableTot_Conso_Ecl.Append(aShon + ";");

            for (int mois = 0; mois < 12; mois++)
            {
                aTableTot_Conso_Ecl.Append(aMensuel[mois].Valeur + ";");
            }
            // The "\n;" after the annual value also opens the first zone row. Each zone row adds
            // its own leading ";", which pushes its label one cell right of the building label.
            aTableTot_Conso_Ecl.Append(Annuelm + "\n;");
            // If lTitleEcl is empty, the table ends after the building row plus one row holding a
            // single empty cell.
            aTableTot_Conso_Ecl.Append(lTitleEcl + "\n");

            return aTableTot_Conso_Ecl;

        }

        /// <summary>
        /// Builds the annual totals table. Its heading has six value columns, and the building row
        /// fills all of them. Then comes one row per zone with SHON_RT, Cep, an empty cell under
        /// Cep_Max, and Cep_spe. Zone rows have no Cep_Max_spe or Aepenr cells.
        /// </summary>
        private static StringBuilder Calcul_Conso_Ann_Energies_Primaires(RT_Data_Sortie_Batiment_C aBatiment)
        {
            StringBuilder aTable = new StringBuilder();

            aTable.Append(";;;Consommations annuelles totales  en énergie primaire \n;");
            aTable.Append(";;;");
            aTable.Append("SHON_RT (m2);");
            aTable.Append("Cep (kWh/m2SHON_RT par an);");
            aTable.Append("Cep_Max (kWh/m2SHON_RT par an);");
            aTable.Append("Cep_spe (kWh/m2SHON_RT par an);");
            aTable.Append("Cep_Max_spe (kWh/m2SHON_RT par an);");
            aTable.Append("Aepenr (kWh/m2SHON_RT par an)\n;");

            aTable.Append("Batiment" + aBatiment.Index + ";;;");
            aTable.Append(aBatiment.O_Shon_RT);
            aTable.Append(";");
            aTable.Append(aBatiment.O_Cep_annuel);
            aTable.Append(";");
            aTable.Append(aBatiment.O_Cep_Max);
            aTable.Append(";");
            aTable.Append(aBatiment.O_Cep_spe_annuel);
            aTable.Append(";");
            aTable.Append(aBatiment.O_Cep_Max_spe);
            aTable.Append(";");
            aTable.Append(aBatiment.O_Aepenr);
            // "\n;;" here and after each zone row opens the next row with two empty cells.
            // "Zone1;;" then places the zone label in the third cell and SHON_RT in the fifth,
            // aligned with the building row.
            aTable.Append("\n;;");

            // affichage zone
            foreach (RT_Data_Sortie_Zone_C aZone in aBatiment.Data_Sortie_Zone_C_Collection)
            {
                // Zone labels in this table come from aZone.Index. The per-use and per-energy
                // tables below number zones by position instead.
                aTable.Append("Zone" + aZone.Index + ";;");

                aTable.Append(aZone.O_Shon_RT);
                aTable.Append(";");
                // The double separator skips the Cep_Max column for zones, so Cep_spe stays under
                // its own heading.
                aTable.Append(aZone.O_Cep_annuel + ";;");
                aTable.Append(aZone.O_Cep_spe_annuel);
                aTable.Append("\n;;");
            }
            aTable.Append("\n");
            return aTable;
        }


        /// <summary>
        /// Builds annual primary energy by use. The building row lists seven uses, PV production,
        /// the O_E_ep_prelec_annuel value under the cogeneration heading, the total Cep and
        /// Cep_Max. Zone rows leave the PV and cogeneration cells empty and add their own Cep_Max.
        /// Group rows nested under each zone stop at Cep.
        /// </summary>
        private static StringBuilder Calcul_Poste_Primaire(RT_Data_Sortie_Batiment_C aBatiment)
        {
            StringBuilder aTable_Poste_Primaire = new StringBuilder();

            aTable_Poste_Primaire.Append(";;;Consommations annuelles par poste en énergie primaire (kWh/m2SHON_RT par an)\n;");
            aTable_Poste_Primaire.Append(";;;");
            aTable_Poste_Primaire.Append("SHON_RT (m2);Chauffage;Refroidissement;ECS;Eclairage;Aux. ventilation;Aux. distribution;Prod. PV;Prod. Cogé.;Total;CepMax\n;");
            aTable_Poste_Primaire.Append("Batiment" + aBatiment.Index + ";;;");
            aTable_Poste_Primaire.Append(aBatiment.O_Shon_RT + ";");
            aTable_Poste_Primaire.Append(aBatiment.O_Cep_ch_annuel + ";");
            aTable_Poste_Primaire.Append(aBatiment.O_Cep_fr_annuel + ";");
            aTable_Poste_Primaire.Append(aBatiment.O_Cep_ecs_annuel + ";");
            aTable_Poste_Primaire.Append(aBatiment.O_Cep_ecl_annuel + ";");
            aTable_Poste_Primaire.Append(aBatiment.O_Cep_aux_ventilateur_annuel + ";");
            aTable_Poste_Primaire.Append(aBatiment.O_Cep_aux_distribution_annuel + ";");
            aTable_Poste_Primaire.Append(aBatiment.O_ep_Pro_PV_annuel + ";");
            aTable_Poste_Primaire.Append(aBatiment.O_E_ep_prelec_annuel + ";");
            aTable_Poste_Primaire.Append(aBatiment.O_Cep_annuel + ";");
            // Cep_Max is followed by "\n;", which opens the first zone row.
            aTable_Poste_Primaire.Append(aBatiment.O_Cep_Max); aTable_Poste_Primaire.Append("\n;");

            // affichage zone
            int nbrzone = 1;
            foreach (RT_Data_Sortie_Zone_C aZone in aBatiment.Data_Sortie_Zone_C_Collection)
            {
                // After the preceding "\n;", ";Zone1;;" puts the zone label in the third cell and
                // SHON_RT in the fifth, under the building's SHON_RT.
                aTable_Poste_Primaire.Append(";Zone" + nbrzone + ";;");
                aTable_Poste_Primaire.Append(aZone.O_Shon_RT + ";");
                aTable_Poste_Primaire.Append(aZone.O_Cep_ch_annuel + ";");
                aTable_Poste_Primaire.Append(aZone.O_Cep_fr_annuel + ";");
                aTable_Poste_Primaire.Append(aZone.O_Cep_ecs_annuel + ";");
                aTable_Poste_Primaire.Append(aZone.O_Cep_ecl_annuel + ";");
                aTable_Poste_Primaire.Append(aZone.O_Cep_aux_ventilateur_annuel + ";");
                aTable_Poste_Primaire.Append(aZone.O_Cep_aux_distribution_annuel + ";");
                // These two empty cells occupy the PV and cogeneration columns at zone level,
                // keeping Total and CepMax under their headings.
                aTable_Poste_Primaire.Append(";");
                aTable_Poste_Primaire.Append(";");
                aTable_Poste_Primaire.Append(aZone.O_Cep_annuel + ";");
                aTable_Poste_Primaire.Append(aZone.O_Cep_Max + ";");
                aTable_Poste_Primaire.Append("\n;");

                //affichage groupe
                int nbrgroupe = 1;
                foreach (RT_Data_Sortie_Groupe_C aGroupe in aZone.Data_Sortie_Groupe_C_Collection)
                {
                    // ";;Groupe1;" after the previous "\n;" puts the group label in the fourth
                    // cell, one right of the zone label. SHON_RT still lands in the fifth.
                    aTable_Poste_Primaire.Append(";;Groupe" + nbrgroupe + ";");
                    aTable_Poste_Primaire.Append(aGroupe.O_Shon_RT + ";");
                    aTable_Poste_Primaire.Append(aGroupe.O_Cep_ch_annuel + ";");
                    aTable_Poste_Primaire.Append(aGroupe.O_Cep_fr_annuel + ";");
                    aTable_Poste_Primaire.Append(aGroupe.O_Cep_ecs_annuel + ";");
                    aTable_Poste_Primaire.Append(aGroupe.O_Cep_ecl_annuel + ";");
                    aTable_Poste_Primaire.Append(aGroupe.O_Cep_aux_ventilateur_annuel + ";");
                    aTable_Poste_Primaire.Append(aGroupe.O_Cep_aux_distribution_annuel + ";");
                    aTable_Poste_Primaire.Append(";");
                    aTable_Poste_Primaire.Append(";");
                    // Group rows end at the total, with no CepMax cell.
                    aTable_Poste_Primaire.Append(aGroupe.O_Cep_annuel);
                    aTable_Poste_Primaire.Append("\n;");
                    nbrgroupe++;
                }
                nbrzone++;
            }
            aTable_Poste_Primaire.Append("\n");
            return aTable_Poste_Primaire;
        }

        /// <summary>
        /// Same table layout as the primary-energy version but with final-energy fields. It has no
        /// Cep_Max column at any level, so zone and group rows both end at the total.
        /// </summary>
        private static StringBuilder Calcul_Poste_Finale(RT_Data_Sortie_Batiment_C aBatiment)
        {

            StringBuilder aTable_Poste_finale = new StringBuilder();

            aTable_Poste_finale.Append(";;;Consommations annuelles par poste en énergie finale (kWh/m2SHON_RT par an)\n;");
            aTable_Poste_finale.Append(";;;");
            aTable_Poste_finale.Append("SHON_RT (m2);Chauffage;Refroidissement;ECS;Eclairage;Aux. ventilation;Aux. distribution;Prod. PV;Prod. Cogé.;Total\n;");
            aTable_Poste_finale.Append("Batiment" + aBatiment.Index + ";;;");
            aTable_Poste_finale.Append(aBatiment.O_Shon_RT + ";");
            aTable_Poste_finale.Append(aBatiment.O_Cef_ch_annuel + ";");
            aTable_Poste_finale.Append(aBatiment.O_Cef_fr_annuel + ";");
            aTable_Poste_finale.Append(aBatiment.O_Cef_ecs_annuel + ";");
            aTable_Poste_finale.Append(aBatiment.O_Cef_ecl_annuel + ";");
            aTable_Poste_finale.Append(aBatiment.O_Cef_aux_ventilateur_annuel + ";");
            aTable_Poste_finale.Append(aBatiment.O_Cef_aux_distribution_annuel + ";");
            aTable_Poste_finale.Append(aBatiment.O_ef_Pro_PV_annuel + ";");
            // The cogeneration column at building level is filled from O_E_ef_prelec_annuel. Zone
            // and group rows leave it empty.
            aTable_Poste_finale.Append(aBatiment.O_E_ef_prelec_annuel + ";");
            aTable_Poste_finale.Append(aBatiment.O_Cef_annuel); aTable_Poste_finale.Append("\n;");

            // affichage zone
            int nbrzone = 1;
            foreach (RT_Data_Sortie_Zone_C aZone in aBatiment.Data_Sortie_Zone_C_Collection)
            {
                aTable_Poste_finale.Append(";Zone" + nbrzone + ";;");
                aTable_Poste_finale.Append(aZone.O_Shon_RT + ";");
                aTable_Poste_finale.Append(aZone.O_Cef_ch_annuel + ";");
                aTable_Poste_finale.Append(aZone.O_Cef_fr_annuel + ";");
                aTable_Poste_finale.Append(aZone.O_Cef_ecs_annuel + ";");
                aTable_Poste_finale.Append(aZone.O_Cef_ecl_annuel + ";");
                aTable_Poste_finale.Append(aZone.O_Cef_aux_ventilateur_annuel + ";");
                aTable_Poste_finale.Append(aZone.O_Cef_aux_distribution_annuel + ";");
                aTable_Poste_finale.Append(";");
                aTable_Poste_finale.Append(";");
                aTable_Poste_finale.Append(aZone.O_Cef_annuel);
                aTable_Poste_finale.Append("\n;");

                //affichage groupe
                int nbrgroupe = 1;
                foreach (RT_Data_Sortie_Groupe_C aGroupe in aZone.Data_Sortie_Groupe_C_Collection)
                {
                    aTable_Poste_finale.Append(";;Groupe" + nbrgroupe + ";");
                    aTable_Poste_finale.Append(aGroupe.O_Shon_RT + ";");
                    aTable_Poste_finale.Append(aGroupe.O_Cef_ch_annuel + ";");
                    aTable_Poste_finale.Append(aGroupe.O_Cef_fr_annuel + ";");
                    aTable_Poste_finale.Append(aGroupe.O_Cef_ecs_annuel + ";");
                    aTable_Poste_finale.Append(aGroupe.O_Cef_ecl_annuel + ";");
                    aTable_Poste_finale.Append(aGroupe.O_Cef_aux_ventilateur_annuel + ";");
                    aTable_Poste_finale.Append(aGroupe.O_Cef_aux_distribution_annuel + ";");
                    aTable_Poste_finale.Append(";");
                    aTable_Poste_finale.Append(";");
                    aTable_Poste_finale.Append(aGroupe.O_Cef_annuel);
                    aTable_Poste_finale.Append("\n;");
                    nbrgroupe++;
                }
                nbrzone++;
            }
            aTable_Poste_finale.Append("\n");
            return aTable_Poste_finale;
        }

        /// <summary>
        /// Builds annual final energy by energy type. The columns are gas, FOD (the fioul fields),
        /// coal, wood, electricity and heat network, then PV, cogeneration and the total. PV and
        /// cogeneration are filled only on the building row, and the zone and group rows give two
        /// empty cells instead.
        /// </summary>
        private static StringBuilder Calcul_Type_Energie_Finale(RT_Data_Sortie_Batiment_C aBatiment)
        {
            StringBuilder aTable_Type_Energie = new StringBuilder();


            aTable_Type_Energie.Append(";;;Consommations annuelles par type d'énergie en énergie finale (kWh/m2SHON_RT par an)\n;");
            aTable_Type_Energie.Append(";;;");
            aTable_Type_Energie.Append("SHON_RT (m2);Gaz;FOD;Charbon;Bois;Electricité;Réseau de chaleur;Prod. PV;Prod. Cogé.;Total\n;");
            aTable_Type_Energie.Append("Batiment" + aBatiment.Index + ";;;");
            aTable_Type_Energie.Append(aBatiment.O_Shon_RT + ";");
            aTable_Type_Energie.Append(aBatiment.O_Cef_gaz_annuel + ";");
            aTable_Type_Energie.Append(aBatiment.O_Cef_fioul_annuel + ";");
            aTable_Type_Energie.Append(aBatiment.O_Cef_charbon_annuel + ";");
            aTable_Type_Energie.Append(aBatiment.O_Cef_bois_annuel + ";");
            aTable_Type_Energie.Append(aBatiment.O_Cef_elec_annuel + ";");
            aTable_Type_Energie.Append(aBatiment.O_Cef_reseau_chaleur_annuel + ";");
            aTable_Type_Energie.Append(aBatiment.O_ef_Pro_PV_annuel + ";");
            aTable_Type_Energie.Append(aBatiment.O_E_ef_prelec_annuel + ";");
            aTable_Type_Energie.Append(aBatiment.O_Cef_annuel); aTable_Type_Energie.Append("\n;");

            // affichage zone
            int nbrzone = 1;
            // Zones and groups are again numbered by position from 1, with the group counter
            // restarting for each zone.
            foreach (RT_Data_Sortie_Zone_C aZone in aBatiment.Data_Sortie_Zone_C_Collection)
            {
                aTable_Type_Energie.Append(";Zone" + nbrzone + ";;");
                aTable_Type_Energie.Append(aZone.O_Shon_RT + ";");
                aTable_Type_Energie.Append(aZone.O_Cef_gaz_annuel + ";");
                aTable_Type_Energie.Append(aZone.O_Cef_fioul_annuel + ";");
                aTable_Type_Energie.Append(aZone.O_Cef_charbon_annuel + ";");
                aTable_Type_Energie.Append(aZone.O_Cef_bois_annuel + ";");
                aTable_Type_Energie.Append(aZone.O_Cef_elec_annuel + ";");
                aTable_Type_Energie.Append(aZone.O_Cef_reseau_chaleur_annuel + ";");
                aTable_Type_Energie.Append(";");
                aTable_Type_Energie.Append(";");
                aTable_Type_Energie.Append(aZone.O_Cef_annuel);
                aTable_Type_Energie.Append("\n;");

                //affichage groupe
                int nbrgroupe = 1;
                foreach (RT_Data_Sortie_Groupe_C aGroupe in aZone.Data_Sortie_Groupe_C_Collection)
                {
                    aTable_Type_Energie.Append(";;Groupe" + nbrgroupe + ";");
                    aTable_Type_Energie.Append(aGroupe.O_Shon_RT + ";");
                    aTable_Type_Energie.Append(aGroupe.O_Cef_gaz_annuel + ";");
                    aTable_Type_Energie.Append(aGroupe.O_Cef_fioul_annuel + ";");
                    aTable_Type_Energie.Append(aGroupe.O_Cef_charbon_annuel + ";");
                    aTable_Type_Energie.Append(aGroupe.O_Cef_bois_annuel + ";");
                    aTable_Type_Energie.Append(aGroupe.O_Cef_elec_annuel + ";");
                    aTable_Type_Energie.Append(aGroupe.O_Cef_reseau_chaleur_annuel + ";");
                    aTable_Type_Energie.Append(";");
                    aTable_Type_Energie.Append(";");
                    aTable_Type_Energie.Append(aGroupe.O_Cef_annuel);
                    aTable_Type_Energie.Append("\n;");
                    nbrgroupe++;
                }
                nbrzone++;
            }
            aTable_Type_Energie.Append("\n");
            return aTable_Type_Energie;
        }

        /// <summary>
        /// Primary-energy version of the energy-type table. It adds a CepMax column, filled on the
        /// building and zone rows only. It ends without the extra newline the other tables add, so
        /// the caller supplies it.
        /// </summary>
        private static StringBuilder Calcul_Type_Energie_Primaire(RT_Data_Sortie_Batiment_C aBatiment)
        {
            StringBuilder aTable_Type_Energie = new StringBuilder();
            aTable_Type_Energie.Append(";;;Consommations annuelles par type d'énergie en énergie primaire (kWh/m2SHON_RT par an)\n;");
            aTable_Type_Energie.Append(";;;");
            aTable_Type_Energie.Append("SHON_RT (m2);Gaz;FOD;Charbon;Bois;Electricité;Réseau de chaleur;Prod. PV;Prod. Cogé.;Total;CepMax\n;");
            aTable_Type_Energie.Append("Batiment" + aBatiment.Index + ";;;");
            aTable_Type_Energie.Append(aBatiment.O_Shon_RT + ";");
            aTable_Type_Energie.Append(aBatiment.O_Cep_gaz_annuel + ";");
            aTable_Type_Energie.Append(aBatiment.O_Cep_fioul_annuel + ";");
            aTable_Type_Energie.Append(aBatiment.O_Cep_charbon_annuel + ";");
            aTable_Type_Energie.Append(aBatiment.O_Cep_bois_annuel + ";");
            aTable_Type_Energie.Append(aBatiment.O_Cep_elec_annuel + ";");
            aTable_Type_Energie.Append(aBatiment.O_Cep_reseau_chaleur_annuel + ";");
            aTable_Type_Energie.Append(aBatiment.O_ep_Pro_PV_annuel + ";");
            aTable_Type_Energie.Append(aBatiment.O_E_ep_prelec_annuel + ";");
            aTable_Type_Energie.Append(aBatiment.O_Cep_annuel + ";");
            aTable_Type_Energie.Append(aBatiment.O_Cep_Max); aTable_Type_Energie.Append("\n;");

            // affichage zone
            int nbrzone = 1;
            foreach (RT_Data_Sortie_Zone_C aZone in aBatiment.Data_Sortie_Zone_C_Collection)
            {
                aTable_Type_Energie.Append(";Zone" + nbrzone + ";;");
                aTable_Type_Energie.Append(aZone.O_Shon_RT + ";");
                aTable_Type_Energie.Append(aZone.O_Cep_gaz_annuel + ";");
                aTable_Type_Energie.Append(aZone.O_Cep_fioul_annuel + ";");
                aTable_Type_Energie.Append(aZone.O_Cep_charbon_annuel + ";");
                aTable_Type_Energie.Append(aZone.O_Cep_bois_annuel + ";");
                aTable_Type_Energie.Append(aZone.O_Cep_elec_annuel + ";");
                aTable_Type_Energie.Append(aZone.O_Cep_reseau_chaleur_annuel + ";");
                aTable_Type_Energie.Append(";");
                aTable_Type_Energie.Append(";");
                aTable_Type_Energie.Append(aZone.O_Cep_annuel + ";");
                // The trailing ";" leaves an empty cell after the zone's Cep_Max before the row
                // ends.
                aTable_Type_Energie.Append(aZone.O_Cep_Max + ";");
                aTable_Type_Energie.Append("\n;");

                //affichage groupe
                int nbrgroupe = 1;
                foreach (RT_Data_Sortie_Groupe_C aGroupe in aZone.Data_Sortie_Groupe_C_Collection)
                {
                    aTable_Type_Energie.Append(";;Groupe" + nbrgroupe + ";");
                    aTable_Type_Energie.Append(aGroupe.O_Shon_RT + ";");
                    aTable_Type_Energie.Append(aGroupe.O_Cep_gaz_annuel + ";");
                    aTable_Type_Energie.Append(aGroupe.O_Cep_fioul_annuel + ";");
                    aTable_Type_Energie.Append(aGroupe.O_Cep_charbon_annuel + ";");
                    aTable_Type_Energie.Append(aGroupe.O_Cep_bois_annuel + ";");
                    aTable_Type_Energie.Append(aGroupe.O_Cep_elec_annuel + ";");
                    aTable_Type_Energie.Append(aGroupe.O_Cep_reseau_chaleur_annuel + ";");
                    aTable_Type_Energie.Append(";");
                    aTable_Type_Energie.Append(";");
                    aTable_Type_Energie.Append(aGroupe.O_Cep_annuel);
                    aTable_Type_Energie.Append("\n;");
                    nbrgroupe++;
                }
                nbrzone++;
            }
            return aTable_Type_Energie;
        }

        /// <summary>
        /// Appends one row per generation, with a heating-plus-hot-water label and a cooling label,
        /// each derived from a short and a long undersizing flag. The long flag takes precedence:
        /// both set or only long gives "Sousdim long", only short gives "Sousdim court", neither
        /// gives "Pas de sous-dimensionnement". It writes into aTitle and returns that same
        /// builder.
        /// </summary>
        private static StringBuilder Affichage_Indicateurs_Sous_Dimensionnement(List<RT_Data_Sortie_Generation> aSortie_Generation_Collection, StringBuilder aTitle)
        {
            aTitle.Append(";;;Indicateurs de sous-dimensionnement de la génération\n;");
            aTitle.Append(";;;");
            // The two labels are the only value columns, in the order heating and hot water, then
            // cooling.
            aTitle.Append("Chauffage et ECS;Refroidissement\n;");
            foreach (RT_Data_Sortie_Generation Gen_Generation in aSortie_Generation_Collection)
            {
                aTitle.Append("Génération" + Gen_Generation.Index + ";;;");
                // The four branches cover all four flag combinations, so every row gets exactly
                // one heating label. For example, short true and long false gives "Sousdim court".
                if ((Gen_Generation.O_Idsousdim_Court_Ch) && (Gen_Generation.O_Idsousdim_Long_Ch))
                {
                    aTitle.Append("Sousdim long;");
                }
                else if ((Gen_Generation.O_Idsousdim_Court_Ch) && (!Gen_Generation.O_Idsousdim_Long_Ch))
                {
                    aTitle.Append("Sousdim court;");
                }
                else if ((!Gen_Generation.O_Idsousdim_Court_Ch) && (!Gen_Generation.O_Idsousdim_Long_Ch))
                {
                    aTitle.Append("Pas de sous-dimensionnement;");
                }
                else if ((!Gen_Generation.O_Idsousdim_Court_Ch) && (Gen_Generation.O_Idsousdim_Long_Ch))
                {
                    aTitle.Append("Sousdim long;");
                }

                // The same four-way choice for cooling, giving exactly one second label per row.
                if ((Gen_Generation.O_Idsousdim_Court_Fr) && (Gen_Generation.O_Idsousdim_Long_Fr))
                {
                    aTitle.Append("Sousdim long;");
                }
                else if ((Gen_Generation.O_Idsousdim_Court_Fr) && (!Gen_Generation.O_Idsousdim_Long_Fr))
                {
                    aTitle.Append("Sousdim court;");
                }
                else if ((!Gen_Generation.O_Idsousdim_Court_Fr) && (!Gen_Generation.O_Idsousdim_Long_Fr))
                {
                    aTitle.Append("Pas de sous-dimensionnement;");
                }
                else if ((!Gen_Generation.O_Idsousdim_Court_Fr) && (Gen_Generation.O_Idsousdim_Long_Fr))
                {
                    aTitle.Append("Sousdim long;");
                }
                // Each generation row ends with "\n;", so an empty collection leaves just the two
                // heading rows.
                aTitle.Append("\n;");
            }
            return aTitle;
        }

        /// <summary>
        /// Writes one row for an E-mode group, followed by a row holding a single empty cell. The
        /// row holds the label "Groupe{Index} : {Name}", Tic, then Tic_Ref, then the group type.
        /// After the leading ";" from the preceding row, the label lands in the fourth cell and Tic
        /// in the fifth, under the "Tic (°C)" heading.
        /// </summary>
        public static void Send_To_Output_TIC(RT_Data_Sortie_Groupe_E aGroupe, StringBuilder l_Title)
        {
            l_Title.Append(";;Groupe" + aGroupe.Index + " : " + aGroupe.Name + ";");
            l_Title.Append(aGroupe.O_Tic + ";");
            // CE2 groups get "-" in the Tic_Ref cell instead of a value. Every group type
            // therefore has the same number of cells, and the type stays under its heading.
            if (aGroupe.O_Type_Groupe != E_Type_Groupe.CE2)
                l_Title.Append(aGroupe.O_Tic_Ref + ";");
            else
                l_Title.Append("-;");
            // Underscores in the enum name are shown as spaces, so a name made of two words joined
            // by "_" prints as the two words with a space.
            l_Title.Append(aGroupe.O_Type_Groupe.ToString().Replace("_", " ") + ";");
            l_Title.Append("\n" + ";");
            l_Title.Append("\n");
        }

        /// <summary>
        /// Opens a writer on m_DLL_Directory joined to the file name, with append off and the given
        /// encoding, and hands it back through the ref parameter. Other I/O errors lead to a status
        /// message, a one-second pause and another attempt, with no limit on the number of
        /// attempts. The method therefore returns only once the file opens or an exception other
        /// than those is raised.
        /// </summary>
        static void TryCatchOpenStreanWriter(StringBuilder a_FileName, Encoding a_Encoding, ref StreamWriter a_Stream)
        {
            try
            {
                a_Stream = new StreamWriter(m_DLL_Directory + a_FileName, false, a_Encoding);
            }
            catch (DirectoryNotFoundException)
            {
                throw;
            }
            catch (PathTooLongException)
            {
                throw;
            }
            catch (IOException)
            {
                // Only an I/O failure such as a file held open elsewhere leads to the message and
                // retry; a bad path or a missing right is passed to the caller.
                COMETH_Status.Status.Declenche_Status("Veuillez fermer le fichier " + a_FileName.ToString());
                // Waits one second so the user can close the file before the next attempt. Each
                // retry is a nested recursive call that sets the same ref variable.
                System.Threading.Thread.Sleep(1000);
                TryCatchOpenStreanWriter(a_FileName, a_Encoding, ref a_Stream);
            }
        }

        /// <summary>
        /// Copies a file to another name inside m_DLL_Directory, overwriting the destination. Any
        /// exception at all, whether from the source, the destination or the path, leads to a
        /// status message, a one-second wait and another attempt, with no limit. The method returns
        /// only after a successful copy.
        /// </summary>
        static void TryCatchCopy(string aFileFullName, string aCopyName)
        {
            try
            {
                File.Copy(m_DLL_Directory + aFileFullName, m_DLL_Directory + aCopyName, true);
            }
            catch
            {
                // The message names only the destination file, even when the failure came from
                // reading the source.
                COMETH_Status.Status.Declenche_Status("Veuillez fermer le fichier " + aCopyName.ToString());
                System.Threading.Thread.Sleep(1000);
                // Retries with the same arguments, so the destination stays the same on every
                // attempt.
                TryCatchCopy(aFileFullName, aCopyName);
            }
        }
    }

   


}
