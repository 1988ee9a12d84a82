/*
 * Turns a project's calculation outputs into a semicolon-separated results file for one
 * calculation mode and copies it to Sortie.csv. Write_RE2020_Output names and opens the file,
 * writes a project header into one StringBuilder and passes that builder to the helpers for the
 * mode: needs and bioclimatic points, monthly and annual energy tables, comfort temperatures or
 * discomfort hours. Helpers either append to builders they receive or return new ones, and the
 * text reaches the disk in one write once it is complete. Column alignment relies on a row
 * convention: a trailing ';' left by one row makes the next row start with an empty cell.
 */
using System;
using System.IO;
using System.Text;
using System.Threading;
using System.Collections.Generic;

using RE2020.Core;

namespace RE2020.Services.PostProcessing
{
    // Gestion de la creation des fichiers de resultats csv
    internal class PostPro_RT_GA
    {
        #region Membres Privees
        /// <summary>
        /// Output directory, set at the start of every Write_RE2020_Output call and read by
        /// TryCatchOpenStreanWriter and TryCatchCopy. Both join it to a file name by plain string
        /// concatenation, so it has to end with a path separator for the files to land inside the
        /// directory. Because it is overwritten on each call, the helpers use whichever directory
        /// the latest call set.
        /// </summary>
        private string m_DLL_Directory;
        #endregion

        #region Methodes Publiques
        /// <summary>
        /// Writes the results of one mode. It returns at once for Th_ERef. Otherwise it names the
        /// file from the mode and study type, opens it, appends the project header, dispatches on
        /// the mode to the matching builders, writes the text and copies the file to Sortie.csv.
        /// Th_B, Th_C, Th_EB/Th_EC and Th_DB/Th_DC each read their own building collection of
        /// aSortie_Projet.
        /// </summary>
        public void Write_RE2020_Output(RT_Data_Sortie_Projet aSortie_Projet, E_Mode_de_calcul aMode, E_Type_Etude_Sensibilite aType_Etude_Sensibilite, string anOutput_Directory)
        {
            // Th_ERef produces no file at all: no directory is created, nothing is opened and
            // Sortie.csv is left as it was.
            if (aMode == E_Mode_de_calcul.Th_ERef)
                return;

            StringBuilder l_FilePath = new StringBuilder();
            StringBuilder l_FileName = new StringBuilder();
            // Encoding.UTF8 includes a byte order mark preamble, which StreamWriter writes at the
            // start of the new file, ahead of the accented labels used below.
            Encoding m_Encoding = Encoding.UTF8;
            // Stays null until TryCatchOpenStreanWriter assigns it through its ref parameter. That
            // helper either returns with an open stream or throws, so the writes below always see
            // an open stream.
            StreamWriter l_Stream = null;

            m_DLL_Directory = anOutput_Directory;
            // Directory.CreateDirectory also creates any missing parent folders; the check only
            // skips the call when the folder already exists.
            if (!Directory.Exists(m_DLL_Directory))
            {
                Directory.CreateDirectory(m_DLL_Directory);
            }
            // Conventional studies get the short name and others add the study type. Mode Th_C
            // gives 'Resultats_Th_C.csv' for Etude_Conventionnelle and 'Resultats_Th_C_X.csv' for
            // a study type whose enum member is X, since enum ToString yields the member name.
            if (aType_Etude_Sensibilite == E_Type_Etude_Sensibilite.Etude_Conventionnelle)
                l_FileName.Append("Resultats" + "_" + aMode.ToString() + ".csv");
            else
                l_FileName.Append("Resultats" + "_" + aMode.ToString() + "_" + aType_Etude_Sensibilite.ToString() + ".csv");
            // Returns only once the file is open for overwrite. Opening comes before any content
            // is built, so a locked file holds up the whole call at this point.
            TryCatchOpenStreanWriter(l_FileName, m_Encoding, ref l_Stream);

            // The whole file content is assembled in this one builder, and every mode-specific
            // helper appends to it; nothing is written to disk until it is complete.
            StringBuilder l_Outputs = new StringBuilder();

            // ----------------------
            //  STOCKAGE EN MEMOIRE 
            // ----------------------
            l_Outputs.Append(";;;Projet de calcul" + ";;");
            // Columns are counted from zero here and below. Each header row ends with '\n;', so
            // the next row starts with an empty first cell, and its own ';;' puts the label in
            // column 3 and the value in column 5. For example, Altitude 100 yields the row
            // ';;;Altitude;;100'.
            l_Outputs.Append(aSortie_Projet.Name + "\n" + ";");
            l_Outputs.Append(";;Mode de calcul" + ";;");
            l_Outputs.Append(aMode.ToString() + "\n" + ";");
            l_Outputs.Append(";;Departement" + ";;");
            l_Outputs.Append(aSortie_Projet.Departement.ToString() + "\n" + ";");
            l_Outputs.Append(";;Altitude" + ";;");
            l_Outputs.Append(aSortie_Projet.Altitude.ToString() + "\n" + ";");
            // Closes the header with a row holding only the leftover ';' and ends it, so every
            // mode section starts at column 0 of a fresh line.
            l_Outputs.Append("\n");

            // Dispatch on the mode: each branch reads a different building collection of the
            // project, and only the collection matching the mode is touched.
            if (aMode == E_Mode_de_calcul.Th_B)
            {
                // Th_B writes one needs and bioclimatic section per building, in collection order;
                // an empty collection leaves only the header in the file.
                foreach (RT_Data_Sortie_Batiment_B l_Data_Bat in aSortie_Projet.Data_Sortie_Batiment_B_Collection)
                {
                    Send_To_Output_BBIO(l_Data_Bat, l_Outputs);
                }
            }
            else if (aMode == E_Mode_de_calcul.Th_C)
            {
                // Th_C writes one section per building. The project is passed along because the
                // generation undersizing table comes from the project, so that table is repeated
                // in every building's section.
                foreach (RT_Data_Sortie_Batiment_C l_Data_Bat in aSortie_Projet.Data_Sortie_Batiment_C_Collection)
                {
                    Send_To_Output_C(l_Data_Bat, aSortie_Projet, l_Outputs);
                }
            }
            else if ((aMode == E_Mode_de_calcul.Th_EB) || (aMode == E_Mode_de_calcul.Th_EC))
            {
                // Th_EB and Th_EC share this branch and walk buildings, zones and groups; only the
                // groups produce rows.
                foreach (RT_Data_Sortie_Batiment_E l_Data_BatE in aSortie_Projet.Data_Sortie_Batiment_E_Collection)
                {
                    foreach (RT_Data_Sortie_Zone_E l_Data_ZoneE in l_Data_BatE.Data_Sortie_Zone_E_Collection)
                    {
                        foreach (RT_Data_Sortie_Groupe_E l_Data_GroupeE in l_Data_ZoneE.Data_Sortie_Groupe_E_Collection)
                        {
                            // The comfort-temperature heading and its column headers are written
                            // again before every group, so each group gets its own small table.
                            // That table is a title in column 3, a header row with Tic, Tic_Ref
                            // and group type in columns 4 to 6, a row holding only ';', and then
                            // the group row.
                            l_Outputs.Append(";;;Températures intérieures de confort;\n" + ";");
                            l_Outputs.Append(";;;" + "Tic (°C);");
                            l_Outputs.Append("Tic_Ref (°C);");
                            l_Outputs.Append("Type de groupe\n" + ";");
                            l_Outputs.Append("\n" + ";");
                            Send_To_Output_TIC(l_Data_GroupeE, l_Outputs);
                        }
                    }
                }
            }
            else if ((aMode == E_Mode_de_calcul.Th_DB) || (aMode == E_Mode_de_calcul.Th_DC))
            {
                // Boucle sur les batiments
                foreach (RT_Data_Sortie_Batiment_D l_Data_BatD in aSortie_Projet.Data_Sortie_Batiment_D_Collection)
                {
                    // Th_DB and Th_DC share the same builder; the mode is passed on so Calcul_DIES
                    // picks the matching set of indicators.
                    Send_To_Output_D(l_Data_BatD, l_Outputs, aMode);
                }
            }
            else
            {
                // Any other mode value ends the call with this exception, which reaches the
                // caller.
                throw new NotSupportedException("Mode de calcul non supporté");
            }
            // The whole buffered text goes out in one call, followed by a line terminator.
            l_Stream.WriteLine(l_Outputs);
            // Empties the builder once its text has been handed to the writer.
            l_Outputs.Remove(0, l_Outputs.Length);
            // Close flushes the buffered text and releases the file, which has to happen before
            // the copy below reads it.
            l_Stream.Close();

            // Copies the mode-specific file to Sortie.csv in the same directory, overwriting any
            // earlier copy, so the most recent mode written is also available under that fixed
            // name.
            TryCatchCopy(l_FileName.ToString(), "Sortie" + ".csv");
        }
        #endregion

        #region Methodes Privees
        /// <summary>
        /// Adds one column for a single group to six parallel builders: two heading cells (needs in
        /// KWh/m2SREF and points) and one annual value each for heating, cooling, lighting and
        /// bioclimatic points. Called once per group in order, so cell k of every builder belongs
        /// to the same group. Each cell ends with ';', so for groups 1 and 2 the heading builder
        /// holds 'Groupe1(KWh/m2SREF);Groupe2(KWh/m2SREF);'.
        /// </summary>
        public void Send_To_Output_BBIO(RT_Data_Sortie_Groupe_B aGroupe, StringBuilder aAnnuelChaud,
            StringBuilder aAnnuelFroid, StringBuilder aAnnuelEcl, StringBuilder aAnnuelBio,
            StringBuilder aTitle, StringBuilder aTitleBiocl)
        {
            StringBuilder l_Title = new StringBuilder();

            aTitle.Append("Groupe" + aGroupe.Index.ToString() + "(KWh/m2SREF)" + ";");
            aTitleBiocl.Append("Groupe" + aGroupe.Index.ToString() + "(Points)" + ";");
            aAnnuelChaud.Append(aGroupe.O_B_Ch_annuel.ToString() + ";");
            aAnnuelFroid.Append(aGroupe.O_B_Fr_annuel.ToString() + ";");
            aAnnuelEcl.Append(aGroupe.O_B_Ecl_annuel.ToString() + ";");
            aAnnuelBio.Append(aGroupe.O_Bbio_pts_annuel.ToString() + ";");
        }

        /// <summary>
        /// Builds the per-zone annual table of group values. It has four blocks (heating, cooling,
        /// lighting, points), each made of a title row, a row with the zone label followed by the
        /// group headings, and a row of group values. The group cells are filled first by the group
        /// overload of Send_To_Output_BBIO so every block can reuse them: the heading builder
        /// l_Title is written three times and l_TitleBioCl once.
        /// </summary>
        public void Title_Of_Zone_BBIO(RT_Data_Sortie_Zone_B aZone, StringBuilder aTitle)
        {
            StringBuilder l_AnnuelChaud = new StringBuilder();
            StringBuilder l_AnnuelFroid = new StringBuilder();
            StringBuilder l_AnnuelEcl = new StringBuilder();
            StringBuilder l_AnnuelBioclim = new StringBuilder();
            StringBuilder l_AnnuelBioclimCl = new StringBuilder();
            StringBuilder l_Title = new StringBuilder();
            StringBuilder l_TitleBioCl = new StringBuilder();
        // Boucle sur les groupes
        foreach (RT_Data_Sortie_Groupe_B l_Data_Groupe in aZone.Data_Sortie_Groupe_B_Collection)
            {
                // The points values go into l_AnnuelBioclimCl, the builder read by the last block
                // below.
                Send_To_Output_BBIO(l_Data_Groupe, l_AnnuelChaud, l_AnnuelFroid,
                   l_AnnuelEcl, l_AnnuelBioclimCl, l_Title, l_TitleBioCl);
            }
           
            // Example for one zone with groups 1 and 2 and heating values 3 and 4: after the title
            // row come ';Zone1(KWh/m2SREF);;Groupe1(KWh/m2SREF);Groupe2(KWh/m2SREF);' and
            // ';;;3;4;'. The leading ';' of each of those rows comes from the trailing one of the
            // row before.
            aTitle.Append(";;;" + " Besoins de chaud annuel (KWh/m2SREF)\n" + ";");
            aTitle.Append("Zone" + aZone.Index.ToString() + "(KWh/m2SREF)" + ";;");
            aTitle.Append(l_Title);
            aTitle.Append("\n" + ";");
            aTitle.Append(";;"+ l_AnnuelChaud + "\n"+";");
            aTitle.Append(";;;"+" Besoins de froid annuel(KWh/m2SREF)\n" + ";");
            aTitle.Append("Zone" + aZone.Index.ToString() + "(KWh/m2SREF)" + ";;");
            aTitle.Append(l_Title);
            aTitle.Append("\n" + ";");
            aTitle.Append(";;" + l_AnnuelFroid + "\n"+";");
            aTitle.Append(";;;"+" Besoins d'eclairage annuel (KWh/m2SREF)\n" + ";");
            aTitle.Append("Zone" + aZone.Index.ToString() + "(KWh/m2SREF)" + ";;");
            aTitle.Append(l_Title);
            aTitle.Append("\n" + ";");
            aTitle.Append(";;" + l_AnnuelEcl + "\n" + ";");
            aTitle.Append(";;;" + " Besoin bioclimatique annuel (Points)\n" + ";");
            aTitle.Append("Zone" + aZone.Index.ToString() + "(Points)" + ";;");
            aTitle.Append(l_TitleBioCl);
            aTitle.Append("\n" + ";");
            // The last block ends with a bare '\n', so the next zone's block, appended to the same
            // builder, starts at column 0.
            aTitle.Append(";;" + l_AnnuelBioclimCl + "\n");

        }

        /// <summary>
        /// Writes one row per quantity for a zone into four builders: label, SREF, the twelve
        /// monthly values and the annual value, plus Bbio_Max on the points row. The monthly
        /// collections are read at indices 0 to 11, so each must hold at least twelve entries. Rows
        /// start with ';' and end with '\n;'. When the caller's builder sits after a '\n;', the
        /// zone label therefore lands in column 2, one column right of the building label.
        /// </summary>
        public void Send_To_Output_BBIO(RT_Data_Sortie_Zone_B aZone, StringBuilder aTitleChaud,
            StringBuilder aTitleFroid, StringBuilder aTitleEcl, StringBuilder aTitleBio)
        {
            aTitleChaud.Append(";" + "Zone" + aZone.Index.ToString() + "(KWh/m2SREF)" + ";;");
            aTitleChaud.Append(aZone.O_SREF.ToString() + ";");
            // Months are written in collection order: index 0 goes under the heading '1' and index
            // 11 under '12'.
            for (int l = 0; l < 12; l++)
            {
                aTitleChaud.Append(aZone.O_B_Ch_mois[l].Valeur.ToString() + ";");
            }
            aTitleChaud.Append(aZone.O_B_Ch_annuel.ToString() + "\n");
            // The trailing ';' opens the next row, whether that is another zone or the caller's
            // next title.
            aTitleChaud.Append(";");

            aTitleFroid.Append(";" + "Zone" + aZone.Index.ToString() + "(KWh/m2SREF)" + ";;");
            aTitleFroid.Append(aZone.O_SREF.ToString() + ";");
            for (int l = 0; l < 12; l++)
            {
                aTitleFroid.Append(aZone.O_B_Fr_mois[l].Valeur.ToString() + ";");
            }
            aTitleFroid.Append(aZone.O_B_Fr_annuel.ToString() + "\n");
            aTitleFroid.Append(";");

            aTitleEcl.Append(";" + "Zone" + aZone.Index.ToString() + "(KWh/m2SREF)" + ";;");
            aTitleEcl.Append(aZone.O_SREF.ToString() + ";");
            for (int l = 0; l < 12; l++)
            {
                aTitleEcl.Append(aZone.O_B_Ecl_mois[l].Valeur.ToString() + ";");
            }
            aTitleEcl.Append(aZone.O_B_Ecl_annuel.ToString() + "\n");
            aTitleEcl.Append(";");

            aTitleBio.Append(";" + "Zone" + aZone.Index.ToString() + "(Points)" + ";;");
            aTitleBio.Append(aZone.O_SREF.ToString() + ";");
            for (int l = 0; l < 12; l++)
            {
                aTitleBio.Append(aZone.O_Bbio_pts_mois[l].Valeur.ToString() + ";");
            }
            // The points row has one extra cell, the annual points followed by Bbio_Max, matching
            // the 'Total annuel; BBIO Max' heading written by the building overload.
            aTitleBio.Append(aZone.O_Bbio_pts_annuel.ToString() + ";");
            aTitleBio.Append(aZone.O_Bbio_Max.ToString() + "\n");
            aTitleBio.Append(";");
        }

        /// <summary>
        /// Writes a building's Th_B section into aTitle. Heating, cooling, lighting and points each
        /// get a title row, a header row with SREF, months 1 to 12 and the annual total, the
        /// building row and then the zone rows gathered by the zone overload. The per-zone annual
        /// group tables from Title_Of_Zone_BBIO follow the four tables. Zone rows are collected
        /// before anything is appended, because each table needs all zones of the building in one
        /// piece.
        /// </summary>
        public void Send_To_Output_BBIO(RT_Data_Sortie_Batiment_B aBatiment, StringBuilder aTitle)
        {
            StringBuilder l_AnnuelChaud = new StringBuilder();
            StringBuilder l_AnnuelFroid = new StringBuilder();
            StringBuilder l_AnnuelEcl = new StringBuilder();
            StringBuilder l_AnnuelBioclim = new StringBuilder();

            StringBuilder l_Title_Bio_pts = new StringBuilder();
            // Boucle sur les zones
            foreach (RT_Data_Sortie_Zone_B l_Data_Zone in aBatiment.Data_Sortie_Zone_B_Collection)

            {
                // Both calls see the same zone in turn, so zones appear in the same order in the
                // monthly tables and in the group tables.
                Send_To_Output_BBIO(l_Data_Zone, l_AnnuelChaud, l_AnnuelFroid, l_AnnuelEcl, l_AnnuelBioclim);
                Title_Of_Zone_BBIO(l_Data_Zone, l_Title_Bio_pts);
            }
            
            // The leading '\n' ends whatever row the caller left open, and the title then sits in
            // column 4.
            aTitle.Append("\n" + ";" + ";;;" + "Besoins de chaud (KWh/m2SREF)" + "\n" + ";");
            aTitle.Append(";;;" + "SREF" + ";");
            // Header cells 1 to 12 are month numbers. With the leading ';' from the previous row,
            // 'SREF' is in column 4 and month 1 in column 5.
            for (int l = 1; l < 13; l++)
            {
                aTitle.Append(l.ToString() + ";");
            }
            aTitle.Append("Total annuel" + "\n" + ";");
            // The building label sits in column 1, and three separators bring SREF to column 4,
            // under its heading.
            aTitle.Append("Batiment" + aBatiment.Index.ToString() + "(KWh/m2SREF)" + ";" + ";" + ";");
            aTitle.Append(aBatiment.O_SREF.ToString() + ";");
            for (int l = 0; l < 12; l++)
            {
                aTitle.Append(aBatiment.O_B_Ch_mois[l].Valeur.ToString() + ";");
            }
            aTitle.Append(aBatiment.O_B_Ch_annuel.ToString() + "\n" + ";");
            // The zone rows follow the building row directly. The building row ended with '\n;',
            // which combines with each zone row's own leading ';' to put the zone labels in column
            // 2.
            aTitle.Append(l_AnnuelChaud);
            aTitle.Append(";;;" + "Besoins de froid (KWh/m2SREF)" + "\n" + ";");
            aTitle.Append(";;;" + "SREF" + ";");
            for (int l = 1; l < 13; l++)
            {
                aTitle.Append(l.ToString() + ";");
            }
            aTitle.Append("Total annuel" + "\n" + ";");
            aTitle.Append("Batiment" + aBatiment.Index.ToString() + " (KWh/m2SREF)" + ";" + ";" + ";");
            aTitle.Append(aBatiment.O_SREF.ToString() + ";");
            for (int l = 0; l < 12; l++)
            {
                aTitle.Append(aBatiment.O_B_Fr_mois[l].Valeur.ToString() + ";");
            }
            aTitle.Append(aBatiment.O_B_Fr_annuel.ToString() + "\n" + ";"); ;
            aTitle.Append(l_AnnuelFroid);
            aTitle.Append(";;;" + "Besoins d'eclairage (KWh/m2SREF)" + "\n" + ";");
            aTitle.Append(";;;" + "SREF" + ";");
            for (int l = 1; l < 13; l++)
            {
                aTitle.Append(l.ToString() + ";");
            }
            aTitle.Append("Total annuel" + "\n" + ";");
            aTitle.Append("Batiment" + aBatiment.Index.ToString() + " (KWh/m2SREF)" + ";" + ";" + ";");
            aTitle.Append(aBatiment.O_SREF.ToString() + ";");
            for (int l = 0; l < 12; l++)
            {
                aTitle.Append(aBatiment.O_B_Ecl_mois[l].Valeur.ToString() + ";");
            }
            aTitle.Append(aBatiment.O_B_Ecl_annuel.ToString() + "\n" + ";"); ;
            aTitle.Append(l_AnnuelEcl);
            aTitle.Append(";;;" + "Besoins bioclimatique (Points)" + "\n" + ";");
            aTitle.Append(";;;" + "SREF" + ";");
            for (int l = 1; l < 13; l++)
            {
                aTitle.Append(l.ToString() + ";");
            }
            // The points table has one more heading, BBIO Max, after the annual total.
            aTitle.Append("Total annuel" + ";" + " BBIO Max" + "\n" + ";");
            aTitle.Append("Batiment " + aBatiment.Index.ToString() + "(Points)" + ";" + ";" + ";");
            aTitle.Append(aBatiment.O_SREF.ToString() + ";");
            for (int l = 0; l < 12; l++)
            {
                aTitle.Append(aBatiment.O_Bbio_pts_mois[l].Valeur.ToString() + ";");
            }
            aTitle.Append(aBatiment.O_Bbio_pts_annuel.ToString() + ";");
            aTitle.Append(aBatiment.O_Bbio_Max.ToString() + "\n" + ";"); ;
            aTitle.Append(l_AnnuelBioclim);
            // Adds rows holding only ';' between the monthly tables and the per-zone group tables
            // that follow.
            aTitle.Append("" + "\n" + ";" + "\n" + ";");
            aTitle.Append(l_Title_Bio_pts);
        }

        /// <summary>
        /// Adds one annual value for a group, each followed by ';', to the heating, cooling, hot
        /// water, lighting, ventilation and distribution builders. Calling it for the groups in
        /// order builds one row per use with one cell per group.
        /// </summary>
        public void Create_Output_C_Annuel_By_Groupe
            (RT_Data_Sortie_Groupe_C aGroupe, StringBuilder aTable_Conso_Ch, StringBuilder aTable_Conso_Fr, StringBuilder aTable_Conso_Ecl, StringBuilder aTable_Conso_Vent,
            StringBuilder aTable_Conso_Dist, StringBuilder aTable_Prod_PV, StringBuilder aTable_Conso_ECS)
        {
            StringBuilder l_Table = new StringBuilder();

            aTable_Conso_Ch.Append(aGroupe.O_Cef_ch_annuel.ToString() + ";");
            aTable_Conso_Fr.Append(aGroupe.O_Cef_fr_annuel.ToString() + ";");
            aTable_Conso_ECS.Append(aGroupe.O_Cef_ecs_annuel.ToString() + ";");
            aTable_Conso_Ecl.Append(aGroupe.O_Cef_ecl_annuel.ToString() + ";");
            aTable_Conso_Vent.Append(aGroupe.O_Cef_aux_ventilateur_annuel.ToString() + ";");
            aTable_Conso_Dist.Append(aGroupe.O_Cef_aux_distribution_annuel.ToString() + ";");
        }

        /// <summary>
        /// Appends one zone's monthly rows to ten per-use builders. Heating and hot water get a row
        /// per carrier (gas, fuel oil, wood, network, imported and consumed electricity), and
        /// cooling gets gas, network and both electricity rows. The other electric uses get
        /// imported and consumed rows, and PV and cogeneration get produced and self-consumed rows.
        /// Each row holds label cells, twelve monthly values from indices 0 to 11 and the annual
        /// value; the first row of a use carries the zone label.
        /// </summary>
        public void Create_Output_C_By_Zone(RT_Data_Sortie_Projet aProjet, RT_Data_Sortie_Zone_C aZone, StringBuilder aTable_Conso_Ch, StringBuilder aTable_Conso_Fr, StringBuilder aTable_Conso_Ecl, StringBuilder aTable_Conso_Vent,
            StringBuilder aTable_Conso_Dist, StringBuilder aTable_Conso_ECS, StringBuilder aTable_Conso_Deplacement, StringBuilder aTable_Conso_Mobilier,
            StringBuilder aTable_Prod_PV, StringBuilder aTable_Prod_Coge)
        {
            // Consommations zone
            aTable_Conso_Ch.Append(";" + "Zone" + aZone.Index.ToString() + ";;" + "Gaz" + ";");
            // Once Sorties_Mensuelles places this text after a '\n;', ';;Zone1;;Gaz;' puts the
            // zone in column 2 and the carrier in column 4. The months fill columns 5 to 16 and
            // the annual value column 17, under the 'Type d'énergie', 1 to 12 and 'Total annuel'
            // headings.
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Ch.Append(aZone.O_Cef_gaz_imp_ch_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Ch.Append(aZone.O_Cef_gaz_imp_ch_annuel.ToString() + "\n;");
            // Follow-on rows have no zone label: the previous row's trailing ';' plus ';;;' puts
            // the carrier name in column 4 again.
            aTable_Conso_Ch.Append(";" + ";;" + "Fioul" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Ch.Append(aZone.O_Cef_fioul_imp_ch_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Ch.Append(aZone.O_Cef_fioul_imp_ch_annuel.ToString() + "\n;");
            aTable_Conso_Ch.Append(";" + ";;" + "Bois" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Ch.Append(aZone.O_Cef_bois_imp_ch_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Ch.Append(aZone.O_Cef_bois_imp_ch_annuel.ToString() + "\n;");
            aTable_Conso_Ch.Append(";" + ";;" + "Reseau" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Ch.Append(aZone.O_Cef_reseau_imp_ch_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Ch.Append(aZone.O_Cef_reseau_imp_ch_annuel.ToString() + "\n;");
            aTable_Conso_Ch.Append(";" + ";;" + "Elec importée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Ch.Append(aZone.O_Cef_elec_imp_ch_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Ch.Append(aZone.O_Cef_elec_imp_ch_annuel.ToString() + "\n;");
            aTable_Conso_Ch.Append(";" + ";;" + "Elec consommée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Ch.Append(aZone.O_Cef_elec_cons_ch_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Ch.Append(aZone.O_Cef_elec_cons_ch_annuel.ToString() + "\n;");

            // Cooling has no fuel oil or wood rows, so its zone block is four rows long instead of
            // six.
            aTable_Conso_Fr.Append(";" + "Zone" + aZone.Index.ToString() + ";;" + "Gaz" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Fr.Append(aZone.O_Cef_gaz_imp_fr_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Fr.Append(aZone.O_Cef_gaz_imp_fr_annuel.ToString() + "\n;");
            aTable_Conso_Fr.Append(";" + ";;" + "Reseau" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Fr.Append(aZone.O_Cef_reseau_imp_fr_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Fr.Append(aZone.O_Cef_reseau_imp_fr_annuel.ToString() + "\n;");
            aTable_Conso_Fr.Append(";" + ";;" + "Elec importée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Fr.Append(aZone.O_Cef_elec_imp_fr_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Fr.Append(aZone.O_Cef_elec_imp_fr_annuel.ToString() + "\n;");
            aTable_Conso_Fr.Append(";" + ";;" + "Elec consommée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Fr.Append(aZone.O_Cef_elec_cons_fr_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Fr.Append(aZone.O_Cef_elec_cons_fr_annuel.ToString() + "\n;");

            //ECS
            aTable_Conso_ECS.Append(";" + "Zone" + aZone.Index.ToString() + ";;" + "Gaz" + ";");
            // Hot water repeats the heating layout with the same six carriers.
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_ECS.Append(aZone.O_Cef_gaz_imp_ecs_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_ECS.Append(aZone.O_Cef_gaz_imp_ecs_annuel.ToString() + "\n;");
            aTable_Conso_ECS.Append(";" + ";;" + "Fioul" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_ECS.Append(aZone.O_Cef_fioul_imp_ecs_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_ECS.Append(aZone.O_Cef_fioul_imp_ecs_annuel.ToString() + "\n;");
            aTable_Conso_ECS.Append(";" + ";;" + "Bois" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_ECS.Append(aZone.O_Cef_bois_imp_ecs_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_ECS.Append(aZone.O_Cef_bois_imp_ecs_annuel.ToString() + "\n;");
            aTable_Conso_ECS.Append(";" + ";;" + "Reseau" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_ECS.Append(aZone.O_Cef_reseau_imp_ecs_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_ECS.Append(aZone.O_Cef_reseau_imp_ecs_annuel.ToString() + "\n;");
            aTable_Conso_ECS.Append(";" + ";;" + "Elec importée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_ECS.Append(aZone.O_Cef_elec_imp_ecs_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_ECS.Append(aZone.O_Cef_elec_imp_ecs_annuel.ToString() + "\n;");
            aTable_Conso_ECS.Append(";" + ";;" + "Elec consommée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_ECS.Append(aZone.O_Cef_elec_cons_ecs_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_ECS.Append(aZone.O_Cef_elec_cons_ecs_annuel.ToString() + "\n;");
            // Lighting, ventilation, distribution, occupant travel and furniture uses are electric
            // only and get an imported row and a consumed row each.
            aTable_Conso_Ecl.Append(";" + "Zone" + aZone.Index.ToString() + ";;" + "Elec importée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Ecl.Append(aZone.O_Cef_elec_imp_ecl_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Ecl.Append(aZone.O_Cef_elec_imp_ecl_annuel.ToString() + "\n;");
            aTable_Conso_Ecl.Append(";" + ";;" + "Elec consommée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Ecl.Append(aZone.O_Cef_elec_cons_ecl_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Ecl.Append(aZone.O_Cef_elec_cons_ecl_annuel.ToString() + "\n;");

            aTable_Conso_Vent.Append(";" + "Zone" + aZone.Index.ToString() + ";;" + "Elec importée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Vent.Append(aZone.O_Cef_elec_imp_auxvent_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Vent.Append(aZone.O_Cef_elec_imp_auxvent_annuel.ToString() + "\n;");
            aTable_Conso_Vent.Append(";" + ";;" + "Elec consommée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Vent.Append(aZone.O_Cef_elec_cons_auxvent_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Vent.Append(aZone.O_Cef_elec_cons_auxvent_annuel.ToString() + "\n;");

            aTable_Conso_Dist.Append(";" + "Zone" + aZone.Index.ToString() + ";;" + "Elec importée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Dist.Append(aZone.O_Cef_elec_imp_auxdist_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Dist.Append(aZone.O_Cef_elec_imp_auxdist_annuel.ToString() + "\n;");
            aTable_Conso_Dist.Append(";" + ";;" + "Elec consommée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Dist.Append(aZone.O_Cef_elec_cons_auxdist_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Dist.Append(aZone.O_Cef_elec_cons_auxdist_annuel.ToString() + "\n;");

            aTable_Conso_Deplacement.Append(";" + "Zone" + aZone.Index.ToString() + ";;" + "Elec importée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Deplacement.Append(aZone.O_Cef_elec_imp_deplacement_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Deplacement.Append(aZone.O_Cef_elec_imp_deplacement_annuel.ToString() + "\n;");
            aTable_Conso_Deplacement.Append(";" + ";;" + "Elec consommée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Deplacement.Append(aZone.O_Cef_elec_cons_deplacement_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Deplacement.Append(aZone.O_Cef_elec_cons_deplacement_annuel.ToString() + "\n;");

            aTable_Conso_Mobilier.Append(";" + "Zone" + aZone.Index.ToString() + ";;" + "Elec importée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Mobilier.Append(aZone.O_Cef_elec_imp_mobilier_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Mobilier.Append(aZone.O_Cef_elec_imp_mobilier_annuel.ToString() + "\n;");
            aTable_Conso_Mobilier.Append(";" + ";;" + "Elec consommée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Mobilier.Append(aZone.O_Cef_elec_cons_mobilier_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Mobilier.Append(aZone.O_Cef_elec_cons_mobilier_annuel.ToString() + "\n;");

            // Production tables use the same layout, with produced and self-consumed electricity
            // in place of imported and consumed.
            aTable_Prod_PV.Append(";" + "Zone" + aZone.Index.ToString() + ";;" + "Elec produite" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Prod_PV.Append(aZone.O_Eef_Prod_PV_mois[l].Valeur.ToString() + ";");
            }
            aTable_Prod_PV.Append(aZone.O_Eef_Prod_PV_annuel.ToString() + "\n;");
            aTable_Prod_PV.Append(";" + ";;" + "Elec autoconsommée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Prod_PV.Append(aZone.O_Eef_Prod_PV_AC_mois[l].Valeur.ToString() + ";");
            }
            aTable_Prod_PV.Append(aZone.O_Eef_Prod_PV_AC_annuel.ToString() + "\n;");

            aTable_Prod_Coge.Append(";" + "Zone" + aZone.Index.ToString() + ";;" + "Elec produite" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Prod_Coge.Append(aZone.O_Eef_Prod_Coge_mois[l].Valeur.ToString() + ";");
            }
            aTable_Prod_Coge.Append(aZone.O_Eef_Prod_Coge_annuel.ToString() + "\n;");
            aTable_Prod_Coge.Append(";" + ";;" + "Elec autoconsommée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Prod_Coge.Append(aZone.O_Eef_Prod_Coge_AC_mois[l].Valeur.ToString() + ";");
            }
            aTable_Prod_Coge.Append(aZone.O_Eef_Prod_Coge_AC_annuel.ToString() + "\n;");
        }

        /// <summary>
        /// Appends the building rows for the same ten tables as Create_Output_C_By_Zone. Placed
        /// after the '\n;' that Sorties_Mensuelles writes, the building label is in column 1 and
        /// the carriers in column 4. Unlike the zone rows, the building rows have no 'Elec
        /// consommée' line, and heating and hot water list five carriers ending with imported
        /// electricity.
        /// </summary>
        public void Create_Output_C_Batiment(RT_Data_Sortie_Batiment_C aBat, StringBuilder aTable_Conso_Ch, StringBuilder aTable_Conso_Fr, StringBuilder aTable_Conso_Ecl, StringBuilder aTable_Conso_Vent,
            StringBuilder aTable_Conso_Dist, StringBuilder aTable_Conso_ECS, StringBuilder aTable_Conso_Deplacement, StringBuilder aTable_Conso_Mobilier,
            StringBuilder aTable_Prod_PV, StringBuilder aTable_Prod_Coge)
        {
            // Consommations batiment
            aTable_Conso_Ch.Append("Batiment" + aBat.Index.ToString() + ";;;" + "Gaz" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Ch.Append(aBat.O_Cef_gaz_imp_ch_mois[l].Valeur.ToString() + ";");
            }
            // Intermediate rows end with a bare '\n', and the next starts with ';;;;', which still
            // puts the carrier in column 4. Only the last row of each use ends with '\n;'.
            aTable_Conso_Ch.Append(aBat.O_Cef_gaz_imp_ch_annuel.ToString() + "\n");
            aTable_Conso_Ch.Append(";" + ";;;" + "Fioul" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Ch.Append(aBat.O_Cef_fioul_imp_ch_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Ch.Append(aBat.O_Cef_fioul_imp_ch_annuel.ToString() + "\n");
            aTable_Conso_Ch.Append(";" + ";;;" + "Bois" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Ch.Append(aBat.O_Cef_bois_imp_ch_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Ch.Append(aBat.O_Cef_bois_imp_ch_annuel.ToString() + "\n");
            aTable_Conso_Ch.Append(";" + ";;;" + "Reseau" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Ch.Append(aBat.O_Cef_reseau_imp_ch_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Ch.Append(aBat.O_Cef_reseau_imp_ch_annuel.ToString() + "\n");
            aTable_Conso_Ch.Append(";" + ";;;" + "Elec importée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Ch.Append(aBat.O_Cef_elec_imp_ch_mois[l].Valeur.ToString() + ";");
            }
            // The last row leaves a trailing ';'. Sorties_Mensuelles follows it with '\n;', making
            // a row that holds only a separator between the building rows and the zone rows.
            aTable_Conso_Ch.Append(aBat.O_Cef_elec_imp_ch_annuel.ToString() + "\n;");

            aTable_Conso_Fr.Append("Batiment" + aBat.Index.ToString() + ";;;" + "Gaz" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Fr.Append(aBat.O_Cef_gaz_imp_fr_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Fr.Append(aBat.O_Cef_gaz_imp_fr_annuel.ToString() + "\n");
            aTable_Conso_Fr.Append(";" + ";;;" + "Reseau" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Fr.Append(aBat.O_Cef_reseau_imp_fr_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Fr.Append(aBat.O_Cef_reseau_imp_fr_annuel.ToString() + "\n");
            aTable_Conso_Fr.Append(";" + ";;;" + "Elec importée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Fr.Append(aBat.O_Cef_elec_imp_fr_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Fr.Append(aBat.O_Cef_elec_imp_fr_annuel.ToString() + "\n;");

            //ECS
            aTable_Conso_ECS.Append("Batiment" + aBat.Index.ToString() + ";;;" + "Gaz" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_ECS.Append(aBat.O_Cef_gaz_imp_ecs_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_ECS.Append(aBat.O_Cef_gaz_imp_ecs_annuel.ToString() + "\n");
            aTable_Conso_ECS.Append(";" + ";;;" + "Fioul" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_ECS.Append(aBat.O_Cef_fioul_imp_ecs_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_ECS.Append(aBat.O_Cef_fioul_imp_ecs_annuel.ToString() + "\n");
            aTable_Conso_ECS.Append(";" + ";;;" + "Bois" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_ECS.Append(aBat.O_Cef_bois_imp_ecs_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_ECS.Append(aBat.O_Cef_bois_imp_ecs_annuel.ToString() + "\n");
            aTable_Conso_ECS.Append(";" + ";;;" + "Reseau" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_ECS.Append(aBat.O_Cef_reseau_imp_ecs_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_ECS.Append(aBat.O_Cef_reseau_imp_ecs_annuel.ToString() + "\n");
            aTable_Conso_ECS.Append(";" + ";;;" + "Elec importée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_ECS.Append(aBat.O_Cef_elec_imp_ecs_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_ECS.Append(aBat.O_Cef_elec_imp_ecs_annuel.ToString() + "\n;");
            aTable_Conso_Ecl.Append("Batiment" + aBat.Index.ToString() + ";;;" + "Elec importée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Ecl.Append(aBat.O_Cef_elec_imp_ecl_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Ecl.Append(aBat.O_Cef_elec_imp_ecl_annuel.ToString() + "\n;");

            aTable_Conso_Vent.Append("Batiment" + aBat.Index.ToString() + ";;;" + "Elec importée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Vent.Append(aBat.O_Cef_elec_imp_auxvent_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Vent.Append(aBat.O_Cef_elec_imp_auxvent_annuel.ToString() + "\n;");

            aTable_Conso_Dist.Append("Batiment" + aBat.Index.ToString() + ";;;" + "Elec importée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Dist.Append(aBat.O_Cef_elec_imp_auxdist_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Dist.Append(aBat.O_Cef_elec_imp_auxdist_annuel.ToString() + "\n;");

            aTable_Conso_Deplacement.Append("Batiment" + aBat.Index.ToString() + ";;;" + "Elec importée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Deplacement.Append(aBat.O_Cef_elec_imp_deplacement_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Deplacement.Append(aBat.O_Cef_elec_imp_deplacement_annuel.ToString() + "\n;");

            aTable_Conso_Mobilier.Append("Batiment" + aBat.Index.ToString() + ";;;" + "Elec importée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Conso_Mobilier.Append(aBat.O_Cef_elec_imp_mobilier_mois[l].Valeur.ToString() + ";");
            }
            aTable_Conso_Mobilier.Append(aBat.O_Cef_elec_imp_mobilier_annuel.ToString() + "\n;");

            aTable_Prod_PV.Append("Batiment" + aBat.Index.ToString() + ";;;" + "Elec produite" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Prod_PV.Append(aBat.O_Eef_Prod_PV_mois[l].Valeur.ToString() + ";");
            }
            aTable_Prod_PV.Append(aBat.O_Eef_Prod_PV_annuel.ToString() + "\n");
            aTable_Prod_PV.Append(";" + ";;;" + "Elec autoconsommée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Prod_PV.Append(aBat.O_Eef_Prod_PV_AC_mois[l].Valeur.ToString() + ";");
            }
            aTable_Prod_PV.Append(aBat.O_Eef_Prod_PV_AC_annuel.ToString() + "\n;");

            aTable_Prod_Coge.Append("Batiment" + aBat.Index.ToString() + ";;;" + "Elec produite" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Prod_Coge.Append(aBat.O_Eef_Prod_Coge_mois[l].Valeur.ToString() + ";");
            }
            aTable_Prod_Coge.Append(aBat.O_Eef_Prod_Coge_annuel.ToString() + "\n");
            aTable_Prod_Coge.Append(";" + ";;;" + "Elec autoconsommée" + ";");
            for (int l = 0; l < 12; l++)
            {
                aTable_Prod_Coge.Append(aBat.O_Eef_Prod_Coge_AC_mois[l].Valeur.ToString() + ";");
            }
            aTable_Prod_Coge.Append(aBat.O_Eef_Prod_Coge_AC_annuel.ToString() + "\n;");
        }

        /// <summary>
        /// Builds a building's Th_C section. Zone rows and building rows for ten uses are first
        /// collected into two separate sets of builders. The section is then written in a fixed
        /// order: primary energy summary, generation undersizing, the ten monthly tables (each with
        /// the building rows above its zone rows), the annual totals per use and per energy
        /// carrier, and a closing line break.
        /// </summary>
        public void Send_To_Output_C(RT_Data_Sortie_Batiment_C aBatiment, RT_Data_Sortie_Projet aProjet, StringBuilder aTitle)
        {
            // The generation list belongs to the project, not the building, so every building
            // section repeats the same undersizing table.
            List<RT_Data_Sortie_Generation> l_Sortie_Generation_Collection = aProjet.Data_Sortie_Generation_Collection;

            StringBuilder l_Table_Conso_Ch = new StringBuilder();
            StringBuilder l_Table_Conso_Fr = new StringBuilder();
            StringBuilder l_Table_Conso_ECS = new StringBuilder();
            StringBuilder l_Table_Conso_Ecl = new StringBuilder();
            StringBuilder l_Table_Conso_Vent = new StringBuilder();
            StringBuilder l_Table_Conso_Dist = new StringBuilder();
            StringBuilder l_Table_Conso_Deplacement = new StringBuilder();
            StringBuilder l_Table_Conso_Mobilier = new StringBuilder();
            StringBuilder l_Table_Prod_PV = new StringBuilder();
            StringBuilder l_Table_Prod_Coge = new StringBuilder();

            // The 'B' builders hold building rows only. They are kept apart from the zone builders
            // so Sorties_Mensuelles can put the building rows above the zone rows of each table.
            StringBuilder l_Table_Conso_ChB = new StringBuilder();
            StringBuilder l_Table_Conso_FrB = new StringBuilder();
            StringBuilder l_Table_Conso_EclB = new StringBuilder();
            StringBuilder l_Table_Conso_ECSB = new StringBuilder();
            StringBuilder l_Table_Conso_VentB = new StringBuilder();
            StringBuilder l_Table_Conso_DistB = new StringBuilder();
            StringBuilder l_Table_Conso_DeplacementB = new StringBuilder();
            StringBuilder l_Table_Conso_MobilierB = new StringBuilder();
            StringBuilder l_Table_Prod_PVB = new StringBuilder();
            StringBuilder l_Table_Prod_CogeB = new StringBuilder();

            // Boucle sur les zones
            foreach (RT_Data_Sortie_Zone_C l_Data_Zone in aBatiment.Data_Sortie_Zone_C_Collection)

            {
                // Zones are appended in collection order to the shared zone builders, so each
                // table lists all zones of the building one after another.
                Create_Output_C_By_Zone(aProjet, l_Data_Zone, l_Table_Conso_Ch, l_Table_Conso_Fr, l_Table_Conso_Ecl,
                   l_Table_Conso_Vent, l_Table_Conso_Dist, l_Table_Conso_ECS, l_Table_Conso_Deplacement, l_Table_Conso_Mobilier, l_Table_Prod_PV, l_Table_Prod_Coge);
            }
            // Called once, after the zone loop, to fill the building builders with this building's
            // own rows.
            Create_Output_C_Batiment(aBatiment, l_Table_Conso_ChB, l_Table_Conso_FrB, l_Table_Conso_EclB, l_Table_Conso_VentB,
                   l_Table_Conso_DistB, l_Table_Conso_ECSB, l_Table_Conso_DeplacementB, l_Table_Conso_MobilierB, l_Table_Prod_PVB, l_Table_Prod_CogeB);

            //Créer un sortie pour les résultats
            aTitle.Append(Calcul_Conso_Ann_Energies_Primaires(aBatiment));
            // Appends straight into aTitle rather than returning a new text, so its position in
            // this sequence puts the undersizing table between the primary energy summary and the
            // monthly tables.
            Affichage_Indicateurs_Sous_Dimensionnement(l_Sortie_Generation_Collection, aTitle);

            //le calcul des consommation Ch pour le batiment
            aTitle.Append(Sorties_Mensuelles(aBatiment.O_SREF, new StringBuilder("Quantités d'énergie finale importées pour le chauffage"), new StringBuilder("kWh/m2SREF")
                , l_Table_Conso_Ch, l_Table_Conso_ChB, aBatiment.Index));
            //le calcul des consommation F pour le batiment
            aTitle.Append(Sorties_Mensuelles(aBatiment.O_SREF, new StringBuilder("Quantités d'énergie finale importées pour le refroidissement"), new StringBuilder("kWh/m2SREF")
                , l_Table_Conso_Fr, l_Table_Conso_FrB, aBatiment.Index));
            //le calcul des consommation ECS pour le batiment
            aTitle.Append(Sorties_Mensuelles(aBatiment.O_SREF, new StringBuilder("Quantités d'énergie finale importées pour l'ECS"), new StringBuilder("kWh/m2SREF")
                , l_Table_Conso_ECS, l_Table_Conso_ECSB, aBatiment.Index));
            //le calcul des consommation Ecl pour le batiment
            aTitle.Append(Sorties_Mensuelles(aBatiment.O_SREF, new StringBuilder("Quantités d'énergie finale importées pour l'éclairage"), new StringBuilder("kWh/m2SREF")
                , l_Table_Conso_Ecl, l_Table_Conso_EclB, aBatiment.Index));
            //le calcul des consommation VENT pour le batiment
            aTitle.Append(Sorties_Mensuelles(aBatiment.O_SREF, new StringBuilder("Quantités d'énergie finale importées pour la ventilation"), new StringBuilder("kWh/m2SREF")
                , l_Table_Conso_Vent, l_Table_Conso_VentB, aBatiment.Index));
            //le calcul des consommation dist pour le batiment
            aTitle.Append(Sorties_Mensuelles(aBatiment.O_SREF, new StringBuilder("Quantités d'énergie finale importées pour la distribution"), new StringBuilder("kWh/m2SREF")
                , l_Table_Conso_Dist, l_Table_Conso_DistB, aBatiment.Index));

            //Consommation deplacement
            aTitle.Append(Sorties_Mensuelles(aBatiment.O_SREF, new StringBuilder("Quantités d'énergie finale importées pour le déplacement des occupants"), new StringBuilder("kWh/m2SREF")
                , l_Table_Conso_Deplacement, l_Table_Conso_DeplacementB, aBatiment.Index));
            //Consommation Mobilier
            aTitle.Append(Sorties_Mensuelles(aBatiment.O_SREF, new StringBuilder("Quantités d'énergie finale importées pour l'usage mobilier"), new StringBuilder("kWh/m2SREF")
                , l_Table_Conso_Mobilier, l_Table_Conso_MobilierB, aBatiment.Index));

            //Production PV
            aTitle.Append(Sorties_Mensuelles(aBatiment.O_SREF, new StringBuilder("Production d'électricité en énergie finale par les installations photovoltaïques"), new StringBuilder("kWh/m2SREF")
                , l_Table_Prod_PV, l_Table_Prod_PVB, aBatiment.Index));
            //Production Cogé
            aTitle.Append(Sorties_Mensuelles(aBatiment.O_SREF, new StringBuilder("Production d'électricité en énergie finale par les systèmes de cogénération"), new StringBuilder("kWh/m2SREF")
                , l_Table_Prod_Coge, l_Table_Prod_CogeB, aBatiment.Index));

            //Affichage poste final
            aTitle.Append(Calcul_Poste_Finale(aBatiment));

            //Affichage type energie final
            aTitle.Append(Calcul_Type_Energie_Finale(aBatiment));
            // The final '\n' ends the last row of the section before the next building's section.
            aTitle.Append("\n");
        }
        /// <summary>
        /// Writes a Th_DB or Th_DC building section. Line breaks around it make it start on a fresh
        /// row and end after a row holding only ';'.
        /// </summary>
        public void Send_To_Output_D(RT_Data_Sortie_Batiment_D aBatiment, StringBuilder aTitle, E_Mode_de_calcul aMode)
        {
            //Créer un sortie pour les résultats
            aTitle.Append("\n");
            aTitle.Append(Calcul_DIES(aBatiment, aMode));
            aTitle.Append("\n");
        }

        /// <summary>
        /// Frames one monthly table: a title row with the unit in brackets, a header row with 'Type
        /// d'énergie', months 1 to 12 and 'Total annuel', then the building rows, a row of
        /// separators, and the zone rows. Since the previous table ends with '\n', the title sits
        /// in column 3 and the headings start in column 4.
        /// </summary>
        StringBuilder Sorties_Mensuelles(double aSREF, StringBuilder aTitle_Energie, StringBuilder aUnite, StringBuilder aTitleZone, StringBuilder aTitleBat, int aNumBatiment)
        {
            StringBuilder l_Title = new StringBuilder();

            l_Title.Append(";;;" + aTitle_Energie + " (" + aUnite + ")\n" + ";");
            // The leading ';' left by the title row puts 'Type d'énergie' in column 4 and month 1
            // in column 5, matching the carrier and month cells of the rows below.
            l_Title.Append(";;;" + "Type d'énergie" + ";" + "1" + ";");
            l_Title.Append("2" + ";");
            l_Title.Append("3" + ";");
            l_Title.Append("4" + ";");
            l_Title.Append("5" + ";");
            l_Title.Append("6" + ";");
            l_Title.Append("7" + ";");
            l_Title.Append("8" + ";");
            l_Title.Append("9" + ";");
            l_Title.Append("10" + ";");
            l_Title.Append("11" + ";");
            l_Title.Append("12" + ";");
            l_Title.Append("Total annuel" + "\n" + ";");
            // Building rows are written first. They start after the '\n;' above, so 'BatimentN'
            // lands in column 1.
            l_Title.Append(aTitleBat);
            l_Title.Append("\n" + ";");
            // Zone rows follow after a row holding only a separator. Each zone row adds its own
            // leading ';', which puts 'ZoneN' in column 2.
            l_Title.Append(aTitleZone);
            l_Title.Append("\n");
            return l_Title;
        }

        /// <summary>
        /// Builds the annual primary energy summary. A header row comes first, then one building
        /// row with SREF, Cef, Cep, Cep per occupant, Cep_nr and the two maxima, followed by the
        /// two annual BEPOS balances and the four BEPOS maxima. One row per zone follows. Zone rows
        /// leave empty the cells for which the zone gives no value here: Cep per occupant, both
        /// maxima and both annual BEPOS balances.
        /// </summary>
        StringBuilder Calcul_Conso_Ann_Energies_Primaires(RT_Data_Sortie_Batiment_C aBatiment)
        {
            
            StringBuilder l_Title = new StringBuilder();

            l_Title.Append(";;;" + "Consommations annuelles totales  en énergie primaire " + "\n" + ";");
            l_Title.Append(";;;" + "SREF (m2);");
            l_Title.Append("Cef (kWh/m2SREF par an);");
            l_Title.Append("Cep (kWh/m2SREF par an);");
            l_Title.Append("Cep_occ (kWh/occ par an);");
            l_Title.Append("Cep_nr (kWh/m2SREF par an);");
            l_Title.Append("Cep_Max (kWh/m2SREF par an);");
            l_Title.Append("Cep_nr_Max (kWh/m2SREF par an);");
            // After Cep_nr_Max, three empty cells separate the BEPOS headings. Counting the
            // leading ';' from the row above, the first BEPOS heading lands in column 14, and the
            // value rows below reproduce that gap.
            l_Title.Append(";;;"+ "O_Bilan_BEPOS_annuel niv 1-2(kWh(EP)/ (m2 SREF) )"+";"+ "O_Bilan_BEPOS_annuel niv 3-4(kWh(EP)/ (m2 SREF) )" + ";" + "O_BilanBEPOS_max_1(kWhep/m².SREF.an )" + ";" 
                +"O_BilanBEPOS_max_2(kWhep/m².SREF.an )" + ";" +"O_BilanBEPOS_max_3(kWhep/m².SREF.an )" + ";" + "O_BilanBEPOS_max_4(kWhep/m².SREF.an )" + ";" + "\n" + ";");
            // Building row: label in column 1 and, after three separators, SREF in column 4 under
            // 'SREF (m2)'.
            l_Title.Append("Batiment" + aBatiment.Index.ToString() + ";;;");
            l_Title.Append(aBatiment.O_SREF);
            l_Title.Append(";");
            l_Title.Append(aBatiment.O_Cef_annuel);
            l_Title.Append(";");
            l_Title.Append(aBatiment.O_Cep_annuel);
            l_Title.Append(";");
            l_Title.Append(aBatiment.O_Cep_annuel_occ);
            l_Title.Append(";");
            l_Title.Append(aBatiment.O_Cep_nr_annuel);
            l_Title.Append(";");
            l_Title.Append(aBatiment.O_Cep_Max);
            l_Title.Append(";");
            l_Title.Append(aBatiment.O_Cep_nr_Max);
            // These four separators close the Cep_nr_Max cell and skip columns 11 to 13, so
            // O_Bilan_BEPOS_annuel_niv_1_2 lands in column 14 under its heading.
            l_Title.Append(";;;;");
            l_Title.Append(aBatiment.O_Bilan_BEPOS_annuel_niv_1_2);
            l_Title.Append(";");
            l_Title.Append(aBatiment.O_Bilan_BEPOS_annuel_niv_3_4);
            l_Title.Append(";");
            l_Title.Append(aBatiment.O_BilanBEPOS_max_1);
            l_Title.Append(";");
            l_Title.Append(aBatiment.O_BilanBEPOS_max_2);
            l_Title.Append(";");
            l_Title.Append(aBatiment.O_BilanBEPOS_max_3);
            l_Title.Append(";");
            l_Title.Append(aBatiment.O_BilanBEPOS_max_4);
            l_Title.Append(";");
            // The row break plus the extra ';' start every zone row with two empty cells, so
            // 'ZoneN' is in column 2 and SREF, after ';;', is in column 4.
            l_Title.Append("\n;");
            l_Title.Append(";");
            //Consommation par zone
            foreach (RT_Data_Sortie_Zone_C l_Data_Zone in aBatiment.Data_Sortie_Zone_C_Collection)

            {
                l_Title.Append("Zone" + l_Data_Zone.Index.ToString() + ";;");
                l_Title.Append(l_Data_Zone.O_SREF);
                l_Title.Append(";");
                l_Title.Append(l_Data_Zone.O_Cef_annuel.ToString() + ";");
                // The double separator skips the Cep_occ column, so Cep_nr lands in column 8 under
                // its heading.
                l_Title.Append(l_Data_Zone.O_Cep_annuel.ToString() + ";;");
                l_Title.Append(l_Data_Zone.O_Cep_nr_annuel.ToString() + ";");
                // Seven empty cells in total (these three and the four below) skip Cep_Max,
                // Cep_nr_Max, the gap and both annual BEPOS balances. O_BilanBEPOS_max_1 therefore
                // lands in column 16, the same column as the building value.
                l_Title.Append(";;;");
                //bilan bepos
                l_Title.Append(";;;;");
                l_Title.Append(l_Data_Zone.O_BilanBEPOS_max_1.ToString() + ";");
                l_Title.Append(l_Data_Zone.O_BilanBEPOS_max_2.ToString() + ";");
                l_Title.Append(l_Data_Zone.O_BilanBEPOS_max_3.ToString() + ";");
                l_Title.Append(l_Data_Zone.O_BilanBEPOS_max_4.ToString() + ";");
                l_Title.Append(";");
                // Each zone row ends with '\n;' plus another ';', which gives the next zone row
                // its two leading empty cells.
                l_Title.Append("\n;");
                l_Title.Append(";");
            }
            l_Title.Append("\n");
            return l_Title;
        }

        /// <summary>
        /// Builds the annual final energy table per use: a building row, then for each zone a zone
        /// row followed by its group rows. Zero-based columns are SREF 4, heating 5 through
        /// furniture 12, PV 13, cogeneration 14 and total 15. Zones and groups are numbered by
        /// their position in the collection from 1, not by their Index property, so these labels
        /// can differ from the 'ZoneN' labels of the monthly tables.
        /// </summary>
        StringBuilder Calcul_Poste_Finale(RT_Data_Sortie_Batiment_C aBatiment)
        {

            StringBuilder l_Title = new StringBuilder();

            l_Title.Append(";;;" + "Quantité d'énergie annuelle importée par poste en énergie finale (kWh/m2SREF par an)" + "\n" + ";");
            // The distribution and travel headings share one string with a ';' inside it, so they
            // fill two cells.
            l_Title.Append(";;;" + "SREF (m2);" + "Chauffage;" + "Refroidissement;" + "ECS;" + "Eclairage;" + "Aux. ventilation;" + "Aux. distribution; Deplacement;" + "Usages mobiliers;" + "Prod. PV;" + "Prod. Cogé." + ";" + "Total" + "\n" +";");
            l_Title.Append("Batiment" + aBatiment.Index.ToString() + ";;;");
            l_Title.Append(aBatiment.O_SREF.ToString()+";");
            l_Title.Append(aBatiment.O_Cef_imp_ch_annuel.ToString() + ";");
            l_Title.Append(aBatiment.O_Cef_imp_fr_annuel.ToString() + ";");
            l_Title.Append(aBatiment.O_Cef_imp_ecs_annuel.ToString() + ";");
            l_Title.Append(aBatiment.O_Cef_imp_ecl_annuel.ToString() + ";");
            l_Title.Append(aBatiment.O_Cef_imp_auxvent_annuel.ToString() + ";");
            l_Title.Append(aBatiment.O_Cef_imp_auxdist_annuel.ToString() + ";");
            l_Title.Append(aBatiment.O_Cef_imp_deplacement_annuel.ToString() + ";");
            l_Title.Append(aBatiment.O_Cef_imp_mobilier_annuel.ToString() + ";");
            l_Title.Append(aBatiment.O_Eef_Prod_PV_annuel.ToString() + ";");
            l_Title.Append(aBatiment.O_Eef_Prod_Coge_annuel.ToString() + ";");
            // The total column holds O_Cef_annuel.
            l_Title.Append(aBatiment.O_Cef_annuel);
            l_Title.Append("\n;");
            //Consommation par zone
            int l_Index = 1;
            foreach (RT_Data_Sortie_Zone_C l_Data_Zone in aBatiment.Data_Sortie_Zone_C_Collection)

            {
                // Zone rows sit in column 2 thanks to the ';' left by the previous row plus this
                // one.
                l_Title.Append(";" + "Zone"+ l_Index.ToString() +";;");
                l_Title.Append(l_Data_Zone.O_SREF.ToString() + ";");
                l_Title.Append(l_Data_Zone.O_Cef_imp_ch_annuel.ToString() + ";");
                l_Title.Append(l_Data_Zone.O_Cef_imp_fr_annuel.ToString() + ";");
                l_Title.Append(l_Data_Zone.O_Cef_imp_ecs_annuel.ToString() + ";");
                l_Title.Append(l_Data_Zone.O_Cef_imp_ecl_annuel.ToString() + ";");
                l_Title.Append(l_Data_Zone.O_Cef_imp_auxvent_annuel.ToString() + ";");
                l_Title.Append(l_Data_Zone.O_Cef_imp_auxdist_annuel.ToString() + ";");
                l_Title.Append(l_Data_Zone.O_Cef_imp_deplacement_annuel.ToString() + ";");
                l_Title.Append(l_Data_Zone.O_Cef_imp_mobilier_annuel.ToString() + ";");
                // Two empty cells for PV and cogeneration, which the zone rows do not fill, keep
                // the zone total in column 15.
                l_Title.Append(";");
                l_Title.Append(";");
                l_Title.Append(l_Data_Zone.O_Cef_annuel);
                l_Title.Append("\n;");
                //Consommation par groupe
                int l_Index_Groupe = 1;
                // Group numbering restarts at 1 in every zone.
                foreach (RT_Data_Sortie_Groupe_C l_Data_Groupe in l_Data_Zone.Data_Sortie_Groupe_C_Collection)
                {
                    // With the previous row's ';', 'GroupeN' lands in column 3, one right of the
                    // zone label.
                    l_Title.Append(";;" + "Groupe" + l_Index_Groupe.ToString() + ";");
                    l_Title.Append(l_Data_Groupe.O_SREF.ToString() + ";");
                    l_Title.Append(l_Data_Groupe.O_Cef_ch_annuel.ToString() + ";");
                    l_Title.Append(l_Data_Groupe.O_Cef_fr_annuel.ToString() + ";");
                    l_Title.Append(l_Data_Groupe.O_Cef_ecs_annuel.ToString() + ";");
                    l_Title.Append(l_Data_Groupe.O_Cef_ecl_annuel.ToString() + ";");
                    l_Title.Append(l_Data_Groupe.O_Cef_aux_ventilateur_annuel.ToString() + ";");
                    l_Title.Append(l_Data_Groupe.O_Cef_aux_distribution_annuel.ToString() + ";");
                    //deplacement, mobilier, PV, cogeneration
                    l_Title.Append(";");
                    l_Title.Append(";");
                    l_Title.Append(";");
                    l_Title.Append(";");
                    l_Title.Append(l_Data_Groupe.O_Cef_annuel);
                    l_Title.Append("\n;");
                    l_Index_Groupe++;
                }
                l_Index++;
            }
            l_Title.Append("\n");
            return l_Title;
        }

        /// <summary>
        /// Same structure as Calcul_Poste_Finale, but the annual imported energy is split by
        /// carrier instead of by use. SREF is in column 4, gas 5, fuel oil 6, wood 7, electricity
        /// 8, network 9, PV 10, cogeneration 11 and total 12. Zones and groups are again numbered
        /// by position from 1.
        /// </summary>
        StringBuilder Calcul_Type_Energie_Finale(RT_Data_Sortie_Batiment_C aBatiment)
        {

            StringBuilder l_Title = new StringBuilder();

            l_Title.Append(";;;" + "Quantité d'énergie annuelle importée par type d'énergie en énergie finale (kWh/m2SREF par an)" + "\n" + ";");
            l_Title.Append(";;;" + "SREF (m2);" + "Gaz;" + "Fioul;" + "Bois;" + "Electricité;" + "Réseau de chaleur;" + "Prod. PV;" + "Prod. Cogé."+ ";"+ "Total" + "\n"+";");
            l_Title.Append("Batiment" + aBatiment.Index.ToString() + ";;;");
            l_Title.Append(aBatiment.O_SREF.ToString() + ";");
            l_Title.Append(aBatiment.O_Cef_gaz_imp_annuel.ToString() + ";");
            l_Title.Append(aBatiment.O_Cef_fioul_imp_annuel.ToString() + ";");
            l_Title.Append(aBatiment.O_Cef_bois_imp_annuel.ToString() + ";");
            l_Title.Append(aBatiment.O_Cef_elec_imp_annuel.ToString() + ";");
            l_Title.Append(aBatiment.O_Cef_reseau_imp_annuel.ToString() + ";");
            l_Title.Append(aBatiment.O_Eef_Prod_PV_annuel.ToString() + ";");
            l_Title.Append(aBatiment.O_Eef_Prod_Coge_annuel.ToString() + ";");
            l_Title.Append(aBatiment.O_Cef_annuel.ToString() + ";");
            // Three trailing empty cells close the building row; the group rows end with the same
            // three.
            l_Title.Append(";");
            l_Title.Append(";");
            l_Title.Append(";");
            l_Title.Append("\n;");
            // Energie par zone
            int l_Index = 1;
            foreach (RT_Data_Sortie_Zone_C l_Data_Zone in aBatiment.Data_Sortie_Zone_C_Collection)

            {
                l_Title.Append(";" +"Zone" + l_Index.ToString() + ";;");
                l_Title.Append(l_Data_Zone.O_SREF.ToString() + ";");
                l_Title.Append(l_Data_Zone.O_Cef_gaz_imp_annuel.ToString() + ";");
                l_Title.Append(l_Data_Zone.O_Cef_fioul_imp_annuel.ToString() + ";");
                l_Title.Append(l_Data_Zone.O_Cef_bois_imp_annuel.ToString() + ";");
                l_Title.Append(l_Data_Zone.O_Cef_elec_imp_annuel.ToString() + ";");
                l_Title.Append(l_Data_Zone.O_Cef_reseau_imp_annuel.ToString() + ";");
                // The PV and cogeneration cells stay empty for zones, which keeps the zone total
                // in column 12.
                l_Title.Append(";");
                l_Title.Append(";");
                l_Title.Append(l_Data_Zone.O_Cef_annuel.ToString() + ";");
                l_Title.Append("\n;");
                //Consommation par groupe
                int l_Index_Groupe = 1;
                foreach (RT_Data_Sortie_Groupe_C l_Data_Groupe in l_Data_Zone.Data_Sortie_Groupe_C_Collection)
                {
                    l_Title.Append(";;" + "Groupe" + l_Index_Groupe.ToString() + ";");
                    l_Title.Append(l_Data_Groupe.O_SREF.ToString() + ";");
                    // Group rows read the group's per-carrier annual fields, whose names lack the
                    // '_imp' part found in the building and zone fields.
                    l_Title.Append(l_Data_Groupe.O_Cef_gaz_annuel.ToString() + ";");
                    l_Title.Append(l_Data_Groupe.O_Cef_fioul_annuel.ToString() + ";");
                    l_Title.Append(l_Data_Groupe.O_Cef_bois_annuel.ToString() + ";");
                    l_Title.Append(l_Data_Groupe.O_Cef_elec_annuel.ToString() + ";");
                    l_Title.Append(l_Data_Groupe.O_Cef_reseau_annuel.ToString() + ";");
                    l_Title.Append(";");
                    l_Title.Append(";");
                    l_Title.Append(l_Data_Groupe.O_Cef_annuel.ToString() + ";");
                    l_Title.Append(";");
                    l_Title.Append(";");
                    l_Title.Append(";");
                    l_Title.Append("\n;");
                    l_Index_Groupe++;
                }
                l_Index++;
            }
            l_Title.Append("\n");
            return l_Title;
        }

        /// <summary>
        /// Builds the discomfort table for a Th_DB or Th_DC building. It writes a header row and a
        /// row with only the building label, then for each zone a label row followed by one row per
        /// group with five indicators. Zones and groups are numbered by position from 1, and the
        /// building and zone rows carry no values.
        /// </summary>
        StringBuilder Calcul_DIES(RT_Data_Sortie_Batiment_D aBatiment, E_Mode_de_calcul aMode)
        {
            StringBuilder l_Title = new StringBuilder();
            

            // The header starts at column 4, where the groups also place their first value.
            l_Title.Append(";;;;");
            l_Title.Append("Degrés-heures d'inconfort  (°C.h)"+"; Nombre d'heures d'inconfort total (h)" + ";" + "Nombre d'heures d'inconfort d'au moins +1°C (h)" + ";" + "Nombre d'heures d'inconfort d'au moins +2°C (h)" 
                + ";" +"DHmax : degrés-heures d'inconfort maximum (°C.h)" + "\n" + ";");
            l_Title.Append("Batiment" + aBatiment.Index.ToString() + ";;;");
            l_Title.Append("\n;");

            int l_Index_Zone = 1;

            //Zone
            foreach (RT_Data_Sortie_Zone_D l_Data_Zone in aBatiment.Data_Sortie_Zone_D_Collection)
            {

                // Zone rows hold only their label in column 2; the values sit on the group rows
                // below.
                l_Title.Append(";" + "Zone" + l_Index_Zone.ToString()+";;");
                l_Title.Append("\n;");
                int l_Index_Groupe = 1;
                //Groupe
                foreach (RT_Data_Sortie_Groupe_D l_Data_Groupe in l_Data_Zone.Data_Sortie_Groupe_D_Collection)
                {
                    // 'GroupeN' lands in column 3 after the previous row's ';', and the first
                    // indicator lands in column 4 under the header.
                    l_Title.Append(";;" + "Groupe" + l_Index_Groupe.ToString() + ";");
                    // Th_DB reads the _ThDB fields. Any other mode reads the _ThDC fields, and the
                    // only other mode that reaches this code is Th_DC. O_NbDegresHeures_max is
                    // written in both cases.
                    if (aMode == E_Mode_de_calcul.Th_DB)
                    {
                        l_Title.Append(l_Data_Groupe.O_NbDegresHeures_ThDB.ToString() + ";");
                        l_Title.Append(l_Data_Groupe.O_Nb_h_inconf_ThDB.ToString() + ";");
                        l_Title.Append(l_Data_Groupe.O_Nb_h_inconf_1_ThDB.ToString() + ";");
                        l_Title.Append(l_Data_Groupe.O_Nb_h_inconf_2_ThDB.ToString() + ";");
                        l_Title.Append(l_Data_Groupe.O_NbDegresHeures_max.ToString() + ";");
                    }
                    else
                    {
                        l_Title.Append(l_Data_Groupe.O_NbDegresHeures_ThDC.ToString() + ";");
                        l_Title.Append(l_Data_Groupe.O_Nb_h_inconf_ThDC.ToString() + ";");
                        l_Title.Append(l_Data_Groupe.O_Nb_h_inconf_1_ThDC.ToString() + ";");
                        l_Title.Append(l_Data_Groupe.O_Nb_h_inconf_2_ThDC.ToString() + ";");
                        l_Title.Append(l_Data_Groupe.O_NbDegresHeures_max.ToString() + ";");
                    }
                    
                    l_Title.Append("\n;");
                    l_Index_Groupe++;
                }
                l_Index_Zone++;
            }
            return l_Title;
        }

        /// <summary>
        /// Writes the undersizing table for all generations of the project into aTitle and returns
        /// that same builder. Each generation row has its label in column 1, one verdict for
        /// heating and hot water in column 4 and one for cooling in column 5. The flags map to a
        /// verdict: with the long flag set it is 'Sousdim long' whatever the short flag says, with
        /// only the short flag it is 'Sousdim court', and with neither it is 'Pas de
        /// sous-dimensionnement'. Each pair of flags yields exactly one cell.
        /// </summary>
        StringBuilder Affichage_Indicateurs_Sous_Dimensionnement(List<RT_Data_Sortie_Generation> aSortie_Generation_Collection, StringBuilder aTitle)
        {
            aTitle.Append(";;;Indicateurs de sous-dimensionnement des générations" + "\n" + ";");
            // This header row ends with a bare '\n', so generation rows start at column 0, and
            // their three separators bring the verdicts to columns 4 and 5, under the headings.
            aTitle.Append(";;;"+ "Chauffage et ECS"+ ";" + "Refroidissement"+ "\n");
            foreach (RT_Data_Sortie_Generation l_Data_Prod in aSortie_Generation_Collection)
            {
                aTitle.Append(";" + "Génération" + l_Data_Prod.Index.ToString() + ";;;");
                // Both flags set: long undersizing is reported.
                if (l_Data_Prod.O_Idsousdim_Court_Ch && l_Data_Prod.O_Idsousdim_Long_Ch)
                {
                    aTitle.Append("Sousdim long" + ";");
                }
                else
                {
                    if (l_Data_Prod.O_Idsousdim_Court_Ch && !l_Data_Prod.O_Idsousdim_Long_Ch)
                    {
                        aTitle.Append("Sousdim court" + ";");
                    }
                    else
                    {
                        if (!l_Data_Prod.O_Idsousdim_Court_Ch && !l_Data_Prod.O_Idsousdim_Long_Ch)
                        {
                            aTitle.Append("Pas de sous-dimensionnement" + ";");
                        }
                        else
                        {
                            // Long flag only: reported the same way as both flags set.
                            if (!l_Data_Prod.O_Idsousdim_Court_Ch && l_Data_Prod.O_Idsousdim_Long_Ch)
                            {
                                aTitle.Append("Sousdim long" + ";");
                            }
                        }
                    }
                }
                // Cooling repeats the same four-case mapping with the _Fr flags.
                if (l_Data_Prod.O_Idsousdim_Court_Fr && l_Data_Prod.O_Idsousdim_Long_Fr)
                {
                    aTitle.Append("Sousdim long" + ";");
                }
                else
                {
                    if (l_Data_Prod.O_Idsousdim_Court_Fr && !l_Data_Prod.O_Idsousdim_Long_Fr)
                    {
                        aTitle.Append("Sousdim court" + ";");
                    }
                    else
                    {
                        if (!l_Data_Prod.O_Idsousdim_Court_Fr && !l_Data_Prod.O_Idsousdim_Long_Fr)
                        {
                            aTitle.Append("Pas de sous-dimensionnement" + ";");
                        }
                        else
                        {
                            if (!l_Data_Prod.O_Idsousdim_Court_Fr && l_Data_Prod.O_Idsousdim_Long_Fr)
                            {
                                aTitle.Append("Sousdim long" + ";");
                            }
                        }
                    }
                }
                // No trailing ';' here, so the next generation row also starts at column 0.
                aTitle.Append("\n");
            }
            // A line break with no separator closes the table, so the first monthly table that
            // follows starts at column 0.
            aTitle.Append("\n");
            return aTitle;
        }

        //Tic Output
        public void Send_To_Output_TIC(RT_Data_Sortie_Groupe_E aGroupe, StringBuilder l_Title)
        {
            // Writes one comfort temperature row for a group. 'GroupeN : name' goes in column 3,
            // after the ';' the caller left, followed by Tic, the reference Tic and the group type
            // in columns 4 to 6.
            l_Title.Append(";;" + "Groupe" + aGroupe.Index.ToString() + " : " + aGroupe.Name + ";");
            l_Title.Append(aGroupe.O_Tic.ToString() + ";");
            // CE2 groups get '-' in place of Tic_Ref, so the column keeps its position while
            // showing no reference value.
            if (aGroupe.O_Type_Groupe != E_Type_Groupe.CE2)
            {
                l_Title.Append(aGroupe.O_Tic_Ref.ToString() + ";");
            }
            else
            {
                l_Title.Append("-" + ";");
            }
            // The enum member name goes in with underscores turned into spaces, so a member named
            // A_B is written 'A B'.
            l_Title.Append(aGroupe.O_Type_Groupe.ToString().Replace("_", " ") + ";");
            // A row holding only ';' and a line break separate this group from the next group's
            // heading, which starts at column 0.
            l_Title.Append("\n" + ";");
            l_Title.Append("\n");
        }
        #endregion

        #region Gestion du Stream Writer
        /// <summary>
        /// Opens the results file for overwrite and retries once a second with no upper limit.
        /// An I/O failure such as a file held open elsewhere gets the "close the file" status and
        /// another attempt; a bad path or a missing right is passed to the caller.
        /// </summary>
        private void TryCatchOpenStreanWriter(StringBuilder a_FileName, Encoding a_Encoding, ref StreamWriter a_Stream)
        {
            try
            {
                // The path is the directory plus the file name joined by concatenation. The
                // 'false' argument makes an existing file be truncated and overwritten rather than
                // appended to.
                a_Stream = new StreamWriter(m_DLL_Directory + a_FileName.ToString(), false, a_Encoding);
            }
            catch (DirectoryNotFoundException)
            {
                // A missing directory is passed to the caller unchanged, and 'throw;' keeps the
                // original stack trace.
                throw;
            }
            catch (PathTooLongException)
            {
                // These two catches must stay ahead of the IOException catch: both exception types
                // derive from IOException, and C# rejects a general catch placed before a more
                // specific one.
                throw;
            }
            catch (IOException)
            {
                // Envoi d'un Status
                COMETH_Status.Status.Declenche_Status("Veuillez fermer le fichier " + a_FileName.ToString());
                // Attente pour laisser le temps de voir le Status
                Thread.Sleep(1000);

                // The retry passes the same ref argument, so when an attempt succeeds the opened
                // stream reaches the caller's variable through every level of the chain.
                TryCatchOpenStreanWriter(a_FileName, a_Encoding, ref a_Stream);
            }
        }

        /// <summary>
        /// Copies the results file to its fixed-name copy, overwriting any existing copy. Any
        /// exception, not only an I/O one, leads to a status asking the user to close the copy, a
        /// one-second wait and another attempt, with no limit on the number of attempts.
        /// </summary>
        private void TryCatchCopy(string aFileFullName, string aCopyName)
        {
            try
            {
                // Both paths are built from m_DLL_Directory, so the source and the copy sit in the
                // same directory.
                File.Copy(m_DLL_Directory + aFileFullName, m_DLL_Directory + aCopyName, true);
            }
            catch
            {
                // Envoi d'un Status
                COMETH_Status.Status.Declenche_Status("Veuillez fermer le fichier " + aCopyName.ToString());
                // Attente pour laisser le temps de voir le Status
                Thread.Sleep(1000);

                // Retries with the same arguments; the method returns only after a copy succeeds.
                TryCatchCopy(aFileFullName, aCopyName);
            }
        }
        #endregion
    }
}
