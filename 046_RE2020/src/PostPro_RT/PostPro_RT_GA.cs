/*
 * Turns RE2020 calculation results held in the project output objects into a semicolon-separated
 * report. Each calculation mode, optionally combined with a sensitivity-study type, gets its own
 * file, and the report is then copied to Sortie.csv. Write_RE2020_Output is the entry point: it
 * opens the file, writes a project header and picks one of four branches by mode. Each branch
 * walks buildings, zones and groups and appends rows to one shared StringBuilder, which is written
 * in a single call at the end. Most helpers append into builders the caller passes in, while a few
 * build and return a new one, so one table is often filled in a single pass and joined later in a
 * fixed order. The field m_DLL_Directory carries the output directory from the entry point to the
 * two file helpers, which retry every second while the file cannot be opened or copied.
 */
using System;
using System.Collections.Generic;
using System.IO;
using RE2020.Sortie;
using RE2020.Sortie.RT_Data_Sortie_B;
using RE2020.Sortie.RT_Data_Sortie_C;
using RE2020.Sortie.RT_Data_Sortie_D;
using RE2020.Sortie.RT_Data_Sortie_E;
using RE2020.Sortie.RT_Data_Sortie_Gen;
using RE2020.Extensions;
using System.Text;
using System.Linq;
using RE2020.Extensions.Enums;
using COMETH.COMETH_Status;
using System.Threading;

namespace RE2020.PostPro_RT
{
    /// <summary>
    /// Its only state is the output directory, and each call to Write_RE2020_Output sets that
    /// directory again before any file is touched, so the same instance can produce several reports
    /// in turn.
    /// </summary>
    internal class PostPro_RT_GA
    {
        /// <summary>
        /// Output directory for the current report, read by TryCatchOpenStreanWriter and
        /// TryCatchCopy. File names are added to it by plain string concatenation with no separator
        /// in between, so the value must already end with a directory separator for the files to
        /// land inside that directory.
        /// </summary>
        string m_DLL_Directory;
        /// <summary>
        /// Builds one report for aSortie_Projet in the given mode under anOutput_Directory. The
        /// file is created or truncated, filled, closed, and then copied over Sortie.csv in the
        /// same directory. Modes outside the four handled branches raise NotSupportedException.
        /// </summary>
        public void Write_RE2020_Output(RT_Data_Sortie_Projet     aSortie_Projet, 
                                        E_Mode_de_calcul          aMode,
                                        E_Type_Etude_Sensibilite  aType_Etude_Sensibilite,
                                        string                    anOutput_Directory)
        {
            // Surchauffe_ete produces no report at all: the method returns before the directory is
            // created or any file is opened. DH_Surchauffe_ete is a different member and is
            // handled further down.
            if (aMode == E_Mode_de_calcul.Surchauffe_ete)
                return;
            StringBuilder l_Table_Finale            = new StringBuilder();
            StringBuilder l_OutputFile              = new StringBuilder();
            // Encoding.UTF8 writes a byte-order mark at the start of the file, and accented labels
            // such as é and ° are stored as multi-byte UTF-8.
            Encoding l_Encoding                     = Encoding.UTF8;
            // Stays null until TryCatchOpenStreanWriter assigns it through its ref parameter;
            // every later write depends on that call returning normally.
            StreamWriter l_Stream                   = null;
            m_DLL_Directory = anOutput_Directory;
            // Creating the directory here means the open helper does not hit a missing output
            // folder, which it would rethrow rather than retry (provided m_DLL_Directory ends with
            // a separator).
            if (!Directory.Exists(m_DLL_Directory))
                Directory.CreateDirectory(m_DLL_Directory);
            // The name comes from enum member names: mode Confort_hiver with Non_Defini gives
            // Resultats_Confort_hiver.csv, while a defined study type S gives
            // Resultats_Confort_hiver_S.csv.
            if(aType_Etude_Sensibilite== E_Type_Etude_Sensibilite.Non_Defini)
                l_OutputFile.Append("Resultats_" + aMode.ToString()+ ".csv");
            else
                l_OutputFile.Append("Resultats_" + aMode.ToString() + "_" + aType_Etude_Sensibilite.ToString()+ ".csv");
            // The file is opened before any report text is built. If it is locked, the method
            // waits here, raising a status message each second, until the lock is released.
            TryCatchOpenStreanWriter(l_OutputFile, l_Encoding, ref l_Stream);

            // Single builder for the whole report: the project header goes in first and each
            // branch below appends its tables. Rows end in "\n;", so the next row starts with an
            // empty first field. For example, the first row reads ;;;Projet de calcul;;Name, which
            // puts the label in the fourth field and the value in the sixth, and the following
            // rows keep that alignment.
            StringBuilder l_TitleCara = new StringBuilder();
            l_TitleCara.Append(";;;Projet de calcul;;");
            l_TitleCara.Append(aSortie_Projet.Name + "\n;");
            l_TitleCara.Append(";;Mode de calcul;;");
            l_TitleCara.Append(aMode.ToString() + "\n;");
            l_TitleCara.Append(";;Departement;;");
            l_TitleCara.Append(aSortie_Projet.Departement.ToString() + "\n;");
            l_TitleCara.Append(";;Altitude;;");
            l_TitleCara.Append(aSortie_Projet.Altitude.ToString() + "\n;");
            // Closes the header with a row holding only the carried empty field, before the
            // mode-specific tables.
            l_TitleCara.Append( "\n");

            // Bbio mode: one block per building of the B collection, holding the monthly need
            // tables followed by the per-zone group tables.
            if (aMode == E_Mode_de_calcul.Besoins_Chauffage_Eclairage_Froid_bio)
            {
                foreach(RT_Data_Sortie_Batiment_B l_Batiment in aSortie_Projet.Data_Sortie_Batiment_B_Collection)
                     Send_To_Output_BBIO(l_Batiment, l_TitleCara);
            }
            else if (aMode == E_Mode_de_calcul.Energie_primaire_Chauffage_Eclairage_Refroidissement_Ventilation_Distribution_ECS)
            {
                // Energy mode: each building gets its full set of tables. The project is passed as
                // well because the undersizing table reads the project-level generation list.
                foreach (RT_Data_Sortie_Batiment_C l_Batiment in aSortie_Projet.Data_Sortie_Batiment_C_Collection)
                {
                    Send_To_Output_C(l_Batiment, aSortie_Projet, l_TitleCara);
                }
            }
            else if(aMode == E_Mode_de_calcul.Confort_ete|| 
                    aMode == E_Mode_de_calcul.Confort_hiver)
            {
                foreach (RT_Data_Sortie_Batiment_E l_Batiment in aSortie_Projet.Data_Sortie_Batiment_E_Collection)
                {
                    foreach (RT_Data_Sortie_Zone_E l_Zone in l_Batiment.Data_Sortie_Zone_E_Collection)
                    {
                        foreach (RT_Data_Sortie_Groupe_E l_Groupe in l_Zone.Data_Sortie_Groupe_E_Collection)
                        {
                            // The column header is appended inside the innermost loop, so it is
                            // repeated above every group rather than once per zone or building.
                            // Tic lands in the fifth field, the same field Send_To_Output_TIC uses
                            // for its value.
                            l_TitleCara.Append(";;;Températures intérieures de confort;\n;");
                            l_TitleCara.Append(";;;");
                            l_TitleCara.Append("Tic (°C);");
                            l_TitleCara.Append("Tic_Ref (°C);");
                            l_TitleCara.Append("Type de groupe\n;");
                            // An empty-field row separates the header from the group row that
                            // follows.
                            l_TitleCara.Append("\n;");
                            Send_To_Output_TIC(l_Groupe, l_TitleCara);
                        }
                    }
                }
            }
            else if(aMode == E_Mode_de_calcul.DH_Surchauffe_ete || 
                     aMode == E_Mode_de_calcul.DH_Inconfort_hiver)
            {
                foreach (RT_Data_Sortie_Batiment_D l_Batiment in aSortie_Projet.Data_Sortie_Batiment_D_Collection)
                {
                    Send_To_Output_D(l_Batiment, l_TitleCara, aMode);
                }
            }
            else
                throw new NotSupportedException("Mode de calcul non supporté");
            // The whole report reaches the file in this single write, so everything above only
            // touches memory.
            l_Stream.WriteLine(l_TitleCara);
            l_TitleCara.Remove(0, l_TitleCara.Length);
            // Closing flushes the writer's buffer and releases the file, so the copy in the next
            // step reads the complete content.
            l_Stream.Close();
            // Sortie.csv is overwritten by each successful run, so it holds the most recent report
            // whatever the mode, while the mode-specific file stays beside it.
            TryCatchCopy(l_OutputFile.ToString(), "Sortie.csv");
        }
        /// <summary>
        /// Group level of the Bbio output. It adds one column per group to six parallel builders
        /// owned by Title_Of_Zone_BBIO: aTitle and aTitleBiocl collect the header labels, and the
        /// other four collect the annual heating, cooling, lighting and Bbio values. Every call
        /// adds exactly one semicolon-terminated cell to each builder, so labels and values stay in
        /// the same column order as the group collection.
        /// </summary>
        public void Send_To_Output_BBIO(RT_Data_Sortie_Groupe_B aGroupe, StringBuilder aAnnuelChaud, StringBuilder aAnnuelFroid, StringBuilder aAnnuelEcl, StringBuilder aAnnuelBio, StringBuilder aTitle, StringBuilder aTitleBiocl)
        {
            StringBuilder l_Table            = new StringBuilder();
            // The label is "Groupe" followed directly by the index: group 2 gives
            // Groupe2(KWh/m2SREF) here and Groupe2(Points) in the Bbio label builder.
            aTitle.Append("Groupe" + aGroupe.Index.ToString() + "(KWh/m2SREF);");
            aTitleBiocl.Append("Groupe" + aGroupe.Index.ToString() + "(Points);");
            aAnnuelChaud.Append(aGroupe.O_B_Ch_annuel.ToString()+";");
            aAnnuelFroid.Append(aGroupe.O_B_Fr_annuel.ToString() + ";");
            aAnnuelEcl.Append(aGroupe.O_B_Ecl_annuel.ToString() + ";");
            aAnnuelBio.Append(aGroupe.O_Bbio_pts_annuel.ToString() + ";");
        }
        /// <summary>
        /// Builds the per-zone group tables that close a building's Bbio block. One pass over the
        /// zone's groups fills the label and value builders, and then four sections follow
        /// (heating, cooling, lighting and Bbio), each with a title row, a label row starting with
        /// the zone name, and a value row. The three need sections reuse the kWh labels, while the
        /// Bbio section uses the Points labels.
        /// </summary>
        public void Title_Of_Zone_BBIO(RT_Data_Sortie_Zone_B aZone, StringBuilder aTitle)
        {
            StringBuilder l_TitleChaud            = new StringBuilder();
            StringBuilder l_TitleFroid            = new StringBuilder();
            StringBuilder l_TitleEcl              = new StringBuilder();
            StringBuilder l_TitleBio              = new StringBuilder();
            StringBuilder l_TitleGroupe           = new StringBuilder();
            StringBuilder l_TitleBioCl            = new StringBuilder();
            StringBuilder l_TitleFroidCl          = new StringBuilder();
            // Every group must be processed before any row is written, because each section below
            // needs the finished label and value rows.
            foreach (RT_Data_Sortie_Groupe_B l_Groupe in aZone.Data_Sortie_Groupe_B_Collection)
                Send_To_Output_BBIO(l_Groupe, l_TitleChaud, l_TitleFroid, l_TitleEcl, l_TitleBio, l_TitleGroupe, l_TitleBioCl);
            aTitle.Append(";;; Besoins de chaud annuel (KWh/m2SREF)\n;");
            // The label row puts the zone name in the second field and the first group label in
            // the fourth. The value row opens with two extra semicolons, so its first value also
            // falls in the fourth field, under its label.
            aTitle.Append("Zone" + aZone.Index.ToString() + "(KWh/m2SREF);;");
            aTitle.Append(l_TitleGroupe);
            aTitle.Append("\n;");
            aTitle.Append(";;" + l_TitleChaud);
            aTitle.Append("\n;");
            aTitle.Append(";;; Besoins de froid annuel(KWh/m2SREF)\n;");
            aTitle.Append("Zone" + aZone.Index.ToString() + "(KWh/m2SREF);;");
            aTitle.Append(l_TitleGroupe);
            aTitle.Append("\n;");
            aTitle.Append(";;" + l_TitleFroid);
            aTitle.Append("\n;");
            aTitle.Append(";;; Besoins d'eclairage annuel (KWh/m2SREF)\n;");
            aTitle.Append("Zone" + aZone.Index.ToString() + "(KWh/m2SREF);;");
            aTitle.Append(l_TitleGroupe);
            aTitle.Append("\n;");
            aTitle.Append(";;" + l_TitleEcl);
            aTitle.Append("\n;");
            aTitle.Append(";;; Besoin bioclimatique annuel (Points)\n;");
            aTitle.Append("Zone" + aZone.Index.ToString() + "(Points);;");
            aTitle.Append(l_TitleBioCl);
            aTitle.Append("\n;");
            // The Bbio values end with a bare line break instead of "\n;", so the next zone's
            // section text starts from the first field.
            aTitle.Append(";;" + l_TitleBio + "\n");
        }
        /// <summary>
        /// Zone level of the Bbio output: appends one row per zone to each of the four need tables,
        /// with SREF, twelve monthly values and the annual total. The Bbio row adds O_Bbio_Max as
        /// one extra final field. Monthly values are read through Valeur at indexes 0 to 11, so
        /// each _mois collection must hold at least twelve entries.
        /// </summary>
        public void Send_To_Output_BBIO(RT_Data_Sortie_Zone_B aZone, StringBuilder aTitleChaud, StringBuilder aTitleFroid, StringBuilder aTitleEcl, StringBuilder aTitleBio)
        {
           
            // The leading semicolon, added to the one carried from the previous row, gives two
            // empty fields before the zone label. The label therefore sits in the third field, one
            // column right of the building label.
            aTitleChaud.Append(";Zone" + aZone.Index.ToString() + "(KWh/m2SREF);;");
            aTitleChaud.Append(aZone.O_SREF.ToString()+";");
            // Months are written in index order 0 to 11, under the header labels 1 to 12 that the
            // building method writes.
            for (int i = 0; i < 12; i++)
                aTitleChaud.Append(aZone.O_B_Ch_mois[i].Valeur.ToString() + ";");
            aTitleChaud.Append(aZone.O_B_Ch_annuel.ToString() + "\n;");

            aTitleFroid.Append(";Zone" + aZone.Index.ToString() + "(KWh/m2SREF);;");
            aTitleFroid.Append(aZone.O_SREF.ToString() + ";");
            for (int i = 0; i < 12; i++)
                aTitleFroid.Append(aZone.O_B_Fr_mois[i].Valeur.ToString() + ";");
            aTitleFroid.Append(aZone.O_B_Fr_annuel.ToString() + "\n;");

            aTitleEcl.Append(";Zone" + aZone.Index.ToString() + "(KWh/m2SREF);;");
            aTitleEcl.Append(aZone.O_SREF.ToString() + ";");
            for (int i = 0; i < 12; i++)
                aTitleEcl.Append(aZone.O_B_Ecl_mois[i].Valeur.ToString() + ";");
            aTitleEcl.Append(aZone.O_B_Ecl_annuel.ToString() + "\n;");
 
            aTitleBio.Append(";Zone" + aZone.Index.ToString() + "(Points);;");
            aTitleBio.Append(aZone.O_SREF.ToString() + ";");
            for (int i = 0; i < 12; i++)
                aTitleBio.Append(aZone.O_Bbio_pts_mois[i].Valeur.ToString() + ";");
            aTitleBio.Append(aZone.O_Bbio_pts_annuel.ToString()+";");
            aTitleBio.Append(aZone.O_Bbio_Max.ToString()+"\n;");
        }
        /// <summary>
        /// Building level of the Bbio output, called once per building. A first pass over the zones
        /// fills four zone-row tables and the zone group tables. Then each of heating, cooling,
        /// lighting and Bbio gets a title, a header row, the building row and that need's zone
        /// rows, and the zone group tables are appended last. Building and zone rows share one
        /// layout: SREF in field five, months in fields six to seventeen, annual total in field
        /// eighteen.
        /// </summary>
        public void Send_To_Output_BBIO(RT_Data_Sortie_Batiment_B aBatiment, StringBuilder aTitle)
        {
            StringBuilder l_Table_Chaud       = new StringBuilder();
            StringBuilder l_Table_Froid       = new StringBuilder();
            StringBuilder l_Table_Ecl         = new StringBuilder();
            StringBuilder l_Table_Bio         = new StringBuilder();
            StringBuilder l_TitleZone         = new StringBuilder();
            // Both zone calls run in the same loop, so the zone rows and the zone group tables
            // follow the same collection order.
            foreach (RT_Data_Sortie_Zone_B l_Zone in aBatiment.Data_Sortie_Zone_B_Collection)
            {
                Send_To_Output_BBIO(l_Zone, l_Table_Chaud, l_Table_Froid, l_Table_Ecl, l_Table_Bio);
                Title_Of_Zone_BBIO(l_Zone, l_TitleZone);
            }
            aTitle.Append("\n;;;;Besoins de chaud (KWh/m2SREF)\n;");
            aTitle.Append(";;;SREF;");
            for (int i = 1; i < 13; i++)
                aTitle.Append(i.ToString()+";");
            aTitle.Append("Total annuel\n;");
            // The three semicolons after the building label skip to the fifth field, where the
            // header row above wrote SREF.
            aTitle.Append("Batiment" + aBatiment.Index.ToString() + "(KWh/m2SREF);;;");
            aTitle.Append(aBatiment.O_SREF.ToString()+";");
            for (int i = 0; i < 12; i++)
                aTitle.Append(aBatiment.O_B_Ch_mois[i].Valeur.ToString() + ";");
            aTitle.Append(aBatiment.O_B_Ch_annuel.ToString() + "\n;");
            aTitle.Append( l_Table_Chaud);
            aTitle.Append(";;;Besoins de froid (KWh/m2SREF)\n;");
            aTitle.Append(";;;SREF;");
            for (int i = 1; i < 13; i++)
                aTitle.Append(i.ToString() + ";");
            aTitle.Append("Total annuel\n;");
            aTitle.Append("Batiment" + aBatiment.Index.ToString() + " (KWh/m2SREF);;;");
            aTitle.Append(aBatiment.O_SREF.ToString() + ";");
            for (int i = 0; i < 12; i++)
                aTitle.Append(aBatiment.O_B_Fr_mois[i].Valeur.ToString() + ";");
            aTitle.Append(aBatiment.O_B_Fr_annuel.ToString() + "\n;");
            aTitle.Append(l_Table_Froid);
            aTitle.Append(";;;Besoins d'eclairage (KWh/m2SREF)\n;");
            aTitle.Append(";;;SREF;");
            for (int i = 1; i < 13; i++)
                aTitle.Append(i.ToString() + ";");
            aTitle.Append("Total annuel\n;");
            aTitle.Append("Batiment" + aBatiment.Index.ToString() + " (KWh/m2SREF);;;");
            aTitle.Append(aBatiment.O_SREF.ToString() + ";");
            for (int i = 0; i < 12; i++)
                aTitle.Append(aBatiment.O_B_Ecl_mois[i].Valeur.ToString() + ";");
            aTitle.Append(aBatiment.O_B_Ecl_annuel.ToString() + "\n;");
            aTitle.Append(l_Table_Ecl);
            aTitle.Append(";;;Besoins bioclimatique (Points)\n;");
            aTitle.Append(";;;SREF;");
            for (int i = 1; i < 13; i++)
                aTitle.Append(i.ToString() + ";");
            // The Bbio header has an extra BBIO Max column, filled by O_Bbio_Max on the building
            // row and on each zone row.
            aTitle.Append("Total annuel; BBIO Max\n;");
            aTitle.Append("Batiment "+ aBatiment.Index.ToString() + "(Points);;;");
            aTitle.Append(aBatiment.O_SREF.ToString() + ";");
            for (int i = 0; i < 12; i++)
                aTitle.Append(aBatiment.O_Bbio_pts_mois[i].Valeur.ToString() + ";");
            aTitle.Append(aBatiment.O_Bbio_pts_annuel.ToString() + ";");
            aTitle.Append(aBatiment.O_Bbio_Max.ToString() + "\n;");
            aTitle.Append(l_Table_Bio);
            // Empty rows separate the monthly tables from the zone group tables appended next.
            aTitle.Append("\n;\n;");
            aTitle.Append(l_TitleZone);
        }
        /// <summary>
        /// Appends one annual final-energy value per use for a single group, each cell ending in a
        /// semicolon, so repeated calls over a zone's groups grow one row per use. Heating,
        /// cooling, hot water, lighting, fan auxiliaries and distribution auxiliaries each receive
        /// one cell.
        /// </summary>
        public void Create_Output_C_Annuel_By_Groupe
                                            (RT_Data_Sortie_Groupe_C aGroupe, 
                                             StringBuilder aTable_Conso_Ch, StringBuilder aTable_Conso_Fr,StringBuilder aTable_Conso_Ecl,
                                             StringBuilder aTable_Conso_Vent, StringBuilder aTable_Conso_Dist, StringBuilder aTable_Prod_PV,
                                             StringBuilder aTable_Conso_ECS)
        {
            StringBuilder l_TitleZone = new StringBuilder();
            aTable_Conso_Ch.Append(aGroupe.O_Cef_ch_annuel.ToString() + ";");
            aTable_Conso_Fr.Append(aGroupe.O_Cef_fr_annuel.ToString() + ";");
            aTable_Conso_ECS.Append(aGroupe.O_Cef_ecs_annuel.ToString() + ";");
            aTable_Conso_Ecl.Append(aGroupe.O_Cef_ecl_annuel.ToString() + ";");
            aTable_Conso_Vent.Append(aGroupe.O_Cef_aux_ventilateur_annuel.ToString() + ";");
            aTable_Conso_Dist.Append(aGroupe.O_Cef_aux_distribution_annuel.ToString() + ";");
        }

        /// <summary>
        /// Zone level of the energy output: appends this zone's rows to ten use-specific tables
        /// that Send_To_Output_C later passes to Sorties_Mensuelles. Each row ends with twelve
        /// monthly values and an annual total. Heating and hot water list gas, oil, wood, network,
        /// imported and consumed electricity, and cooling leaves out oil and wood. Lighting, the
        /// two auxiliaries, occupant movement and furniture list imported and consumed electricity.
        /// PV and cogeneration list produced and self-consumed electricity.
        /// </summary>
        public void Create_Output_C_By_Zone(RT_Data_Sortie_Projet aProjet, 
                                            RT_Data_Sortie_Zone_C aZone,   
            StringBuilder aTable_Conso_Ch, StringBuilder aTable_Conso_Fr, StringBuilder aTable_Conso_Ecl,
            StringBuilder aTable_Conso_Vent, StringBuilder aTable_Conso_Dist, StringBuilder aTable_Conso_ECS,
            StringBuilder aTable_Conso_Deplacement, StringBuilder aTable_Conso_Mobilier, StringBuilder aTable_Prod_PV,
            StringBuilder aTable_Prod_Coge)
        {
            // With the carried semicolon this row reads ;;Zone1;;Gaz;…, which puts the zone label
            // in the third field and the energy type in the fifth, under the "Type d'énergie"
            // header written by Sorties_Mensuelles. Later rows in the block leave the label field
            // empty.
            aTable_Conso_Ch.Append(";Zone" + aZone.Index.ToString() + ";;Gaz;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Ch.Append(aZone.O_Cef_gaz_imp_ch_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Ch.Append(aZone.O_Cef_gaz_imp_ch_annuel.ToString() + "\n;");
            aTable_Conso_Ch.Append(";;;Fioul;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Ch.Append(aZone.O_Cef_fioul_imp_ch_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Ch.Append(aZone.O_Cef_fioul_imp_ch_annuel.ToString() + "\n;");
            aTable_Conso_Ch.Append(";;;Bois;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Ch.Append(aZone.O_Cef_bois_imp_ch_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Ch.Append(aZone.O_Cef_bois_imp_ch_annuel.ToString() + "\n;");
            aTable_Conso_Ch.Append(";;;Reseau;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Ch.Append(aZone.O_Cef_reseau_imp_ch_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Ch.Append(aZone.O_Cef_reseau_imp_ch_annuel.ToString() + "\n;");
            aTable_Conso_Ch.Append(";;;Elec importée;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Ch.Append(aZone.O_Cef_elec_imp_ch_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Ch.Append(aZone.O_Cef_elec_imp_ch_annuel.ToString() + "\n;");
            aTable_Conso_Ch.Append(";;;Elec consommée;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Ch.Append(aZone.O_Cef_elec_cons_ch_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Ch.Append(aZone.O_Cef_elec_cons_ch_annuel.ToString() + "\n;");

            aTable_Conso_Fr.Append(";Zone" + aZone.Index.ToString() + ";;Gaz;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Fr.Append(aZone.O_Cef_gaz_imp_fr_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Fr.Append(aZone.O_Cef_gaz_imp_fr_annuel.ToString() + "\n;");
            aTable_Conso_Fr.Append(";;;Reseau;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Fr.Append(aZone.O_Cef_reseau_imp_fr_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Fr.Append(aZone.O_Cef_reseau_imp_fr_annuel.ToString() + "\n;");
            aTable_Conso_Fr.Append(";;;Elec importée;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Fr.Append(aZone.O_Cef_elec_imp_fr_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Fr.Append(aZone.O_Cef_elec_imp_fr_annuel.ToString() + "\n;");
            aTable_Conso_Fr.Append(";;;Elec consommée;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Fr.Append(aZone.O_Cef_elec_cons_fr_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Fr.Append(aZone.O_Cef_elec_cons_fr_annuel.ToString() + "\n;");

            aTable_Conso_ECS.Append(";Zone" + aZone.Index.ToString() + ";;Gaz;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_ECS.Append(aZone.O_Cef_gaz_imp_ecs_mois[i].Valeur.ToString() + ";");
            aTable_Conso_ECS.Append(aZone.O_Cef_gaz_imp_ecs_annuel.ToString() + "\n;");
            aTable_Conso_ECS.Append(";;;Fioul;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_ECS.Append(aZone.O_Cef_fioul_imp_ecs_mois[i].Valeur.ToString() + ";");
            aTable_Conso_ECS.Append(aZone.O_Cef_fioul_imp_ecs_annuel.ToString() + "\n;");
            aTable_Conso_ECS.Append(";;;Bois;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_ECS.Append(aZone.O_Cef_bois_imp_ecs_mois[i].Valeur.ToString() + ";");
            aTable_Conso_ECS.Append(aZone.O_Cef_bois_imp_ecs_annuel.ToString() + "\n;");
            aTable_Conso_ECS.Append(";;;Reseau;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_ECS.Append(aZone.O_Cef_reseau_imp_ecs_mois[i].Valeur.ToString() + ";");
            aTable_Conso_ECS.Append(aZone.O_Cef_reseau_imp_ecs_annuel.ToString() + "\n;");
            aTable_Conso_ECS.Append(";;;Elec importée;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_ECS.Append(aZone.O_Cef_elec_imp_ecs_mois[i].Valeur.ToString() + ";");
            aTable_Conso_ECS.Append(aZone.O_Cef_elec_imp_ecs_annuel.ToString() + "\n;");
            aTable_Conso_ECS.Append(";;;Elec consommée;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_ECS.Append(aZone.O_Cef_elec_cons_ecs_mois[i].Valeur.ToString() + ";");
            aTable_Conso_ECS.Append(aZone.O_Cef_elec_cons_ecs_annuel.ToString() + "\n;");

            aTable_Conso_Ecl.Append(";Zone" + aZone.Index.ToString() + ";;Elec importée;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Ecl.Append(aZone.O_Cef_elec_imp_ecl_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Ecl.Append(aZone.O_Cef_elec_imp_ecl_annuel.ToString() + "\n;");
            aTable_Conso_Ecl.Append(";;;Elec consommée;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Ecl.Append(aZone.O_Cef_elec_cons_ecl_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Ecl.Append(aZone.O_Cef_elec_cons_ecl_annuel.ToString() + "\n;");

            aTable_Conso_Vent.Append(";Zone" + aZone.Index.ToString() +";;Elec importée;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Vent.Append(aZone.O_Cef_elec_imp_auxvent_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Vent.Append(aZone.O_Cef_elec_imp_auxvent_annuel.ToString() + "\n;");
            aTable_Conso_Vent.Append(";;;Elec consommée;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Vent.Append(aZone.O_Cef_elec_cons_auxvent_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Vent.Append(aZone.O_Cef_elec_cons_auxvent_annuel.ToString() + "\n;");

            aTable_Conso_Dist.Append(";Zone" + aZone.Index.ToString() + ";;Elec importée;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Dist.Append(aZone.O_Cef_elec_imp_auxdist_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Dist.Append(aZone.O_Cef_elec_imp_auxdist_annuel.ToString() + "\n;");
            aTable_Conso_Dist.Append(";;;Elec consommée;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Dist.Append(aZone.O_Cef_elec_cons_auxdist_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Dist.Append(aZone.O_Cef_elec_cons_auxdist_annuel.ToString() + "\n;");

            aTable_Conso_Deplacement.Append(";Zone" + aZone.Index.ToString()+";;Elec importée;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Deplacement.Append(aZone.O_Cef_elec_imp_deplacement_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Deplacement.Append(aZone.O_Cef_elec_imp_deplacement_annuel.ToString() + "\n;");
            aTable_Conso_Deplacement.Append(";;;Elec consommée;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Deplacement.Append(aZone.O_Cef_elec_cons_deplacement_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Deplacement.Append(aZone.O_Cef_elec_cons_deplacement_annuel.ToString() + "\n;");

            aTable_Conso_Mobilier.Append(";Zone" + aZone.Index.ToString()+ ";;Elec importée;");
            for (int i = 0; i < 12; i++)
            aTable_Conso_Mobilier.Append(aZone.O_Cef_elec_imp_mobilier_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Mobilier.Append(aZone.O_Cef_elec_imp_mobilier_annuel.ToString() + "\n;");
            aTable_Conso_Mobilier.Append(";;;Elec consommée;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Mobilier.Append(aZone.O_Cef_elec_cons_mobilier_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Mobilier.Append(aZone.O_Cef_elec_cons_mobilier_annuel.ToString() + "\n;");

            // Production rows read the Eef fields instead of Cef and are labelled as produced and
            // self-consumed electricity.
            aTable_Prod_PV.Append(";Zone" + aZone.Index.ToString()+ ";;Elec produite;");
            for (int i = 0; i < 12; i++)
                aTable_Prod_PV.Append(aZone.O_Eef_Prod_PV_mois[i].Valeur.ToString() + ";");
            aTable_Prod_PV.Append(aZone.O_Eef_Prod_PV_annuel.ToString() + "\n;");
            aTable_Prod_PV.Append(";;;Elec autoconsommée;");
            for (int i = 0; i < 12; i++)
                aTable_Prod_PV.Append(aZone.O_Eef_Prod_PV_AC_mois[i].Valeur.ToString() + ";");
            aTable_Prod_PV.Append(aZone.O_Eef_Prod_PV_AC_annuel.ToString() + "\n;");

            aTable_Prod_Coge.Append(";Zone" + aZone.Index.ToString()+";;Elec produite;" );
            for (int i = 0; i < 12; i++)
                aTable_Prod_Coge.Append(aZone.O_Eef_Prod_Coge_mois[i].Valeur.ToString() + ";");
            aTable_Prod_Coge.Append(aZone.O_Eef_Prod_Coge_annuel.ToString() + "\n;");
            aTable_Prod_Coge.Append( ";;;Elec autoconsommée;");
            for (int i = 0; i < 12; i++)
                aTable_Prod_Coge.Append(aZone.O_Eef_Prod_Coge_AC_mois[i].Valeur.ToString() + ";");
            aTable_Prod_Coge.Append(aZone.O_Eef_Prod_Coge_AC_annuel.ToString() + "\n;");
        }

        /// <summary>
        /// Building-level counterpart of Create_Output_C_By_Zone, filling the separate building
        /// builders of Send_To_Output_C. Building blocks list only imported quantities: there are
        /// no consumed-electricity rows, and heating and hot water end with imported electricity.
        /// PV and cogeneration keep both their produced and self-consumed rows.
        /// </summary>
        public void Create_Output_C_Batiment(RT_Data_Sortie_Batiment_C aBat, 
            StringBuilder aTable_Conso_Ch, StringBuilder aTable_Conso_Fr, StringBuilder aTable_Conso_Ecl,
            StringBuilder aTable_Conso_Vent, StringBuilder aTable_Conso_Dist, StringBuilder aTable_Conso_ECS,
            StringBuilder aTable_Conso_Deplacement, StringBuilder aTable_Conso_Mobilier, StringBuilder aTable_Prod_PV,
            StringBuilder aTable_Prod_Coge)
        {
            // The row has no leading semicolon because the preceding "\n;" supplies the empty
            // first field. The row ;Batiment1;;;Gaz; puts the building label in the second field,
            // one left of the zone label, and Gaz in the fifth field, like the zone rows.
            aTable_Conso_Ch.Append("Batiment" + aBat.Index.ToString() + ";;;Gaz;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Ch.Append(aBat.O_Cef_gaz_imp_ch_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Ch.Append(aBat.O_Cef_gaz_imp_ch_annuel.ToString() + "\n;");
            aTable_Conso_Ch.Append(";;;Fioul;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Ch.Append(aBat.O_Cef_fioul_imp_ch_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Ch.Append(aBat.O_Cef_fioul_imp_ch_annuel.ToString() + "\n;");
            aTable_Conso_Ch.Append(";;;Bois;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Ch.Append(aBat.O_Cef_bois_imp_ch_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Ch.Append(aBat.O_Cef_bois_imp_ch_annuel.ToString() + "\n;");
            aTable_Conso_Ch.Append(";;;Reseau;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Ch.Append(aBat.O_Cef_reseau_imp_ch_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Ch.Append(aBat.O_Cef_reseau_imp_ch_annuel.ToString() + "\n;");
            aTable_Conso_Ch.Append(";;;Elec importée;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Ch.Append(aBat.O_Cef_elec_imp_ch_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Ch.Append(aBat.O_Cef_elec_imp_ch_annuel.ToString() + "\n;");

            aTable_Conso_Fr.Append("Batiment" + aBat.Index.ToString() + ";;;Gaz;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Fr.Append(aBat.O_Cef_gaz_imp_fr_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Fr.Append(aBat.O_Cef_gaz_imp_fr_annuel.ToString() + "\n;");
            aTable_Conso_Fr.Append(";;;Reseau;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Fr.Append(aBat.O_Cef_reseau_imp_fr_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Fr.Append(aBat.O_Cef_reseau_imp_fr_annuel.ToString() + "\n;");
            aTable_Conso_Fr.Append(";;;Elec importée;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Fr.Append(aBat.O_Cef_elec_imp_fr_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Fr.Append(aBat.O_Cef_elec_imp_fr_annuel.ToString() + "\n;");

            aTable_Conso_ECS.Append("Batiment" + aBat.Index.ToString()+ ";;;Gaz;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_ECS.Append(aBat.O_Cef_gaz_imp_ecs_mois[i].Valeur.ToString() + ";");
            aTable_Conso_ECS.Append(aBat.O_Cef_gaz_imp_ecs_annuel.ToString() + "\n;");
            aTable_Conso_ECS.Append(";;;Fioul;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_ECS.Append(aBat.O_Cef_fioul_imp_ecs_mois[i].Valeur.ToString() + ";");
            aTable_Conso_ECS.Append(aBat.O_Cef_fioul_imp_ecs_annuel.ToString() + "\n;");
            aTable_Conso_ECS.Append(";;;Bois;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_ECS.Append(aBat.O_Cef_bois_imp_ecs_mois[i].Valeur.ToString() + ";");
            aTable_Conso_ECS.Append(aBat.O_Cef_bois_imp_ecs_annuel.ToString() + "\n;");
            aTable_Conso_ECS.Append(";;;Reseau;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_ECS.Append(aBat.O_Cef_reseau_imp_ecs_mois[i].Valeur.ToString() + ";");
            aTable_Conso_ECS.Append(aBat.O_Cef_reseau_imp_ecs_annuel.ToString() + "\n;");
            aTable_Conso_ECS.Append(";;;Elec importée;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_ECS.Append(aBat.O_Cef_elec_imp_ecs_mois[i].Valeur.ToString() + ";");
            aTable_Conso_ECS.Append(aBat.O_Cef_elec_imp_ecs_annuel.ToString() + "\n;");

            aTable_Conso_Ecl.Append("Batiment" + aBat.Index.ToString() + ";;;Elec importée;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Ecl.Append(aBat.O_Cef_elec_imp_ecl_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Ecl.Append(aBat.O_Cef_elec_imp_ecl_annuel.ToString() + "\n;");

            aTable_Conso_Vent.Append("Batiment" + aBat.Index.ToString()+ ";;;Elec importée;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Vent.Append(aBat.O_Cef_elec_imp_auxvent_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Vent.Append(aBat.O_Cef_elec_imp_auxvent_annuel.ToString() + "\n;");

            aTable_Conso_Dist.Append("Batiment" + aBat.Index.ToString() + ";;;Elec importée;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Dist.Append(aBat.O_Cef_elec_imp_auxdist_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Dist.Append(aBat.O_Cef_elec_imp_auxdist_annuel.ToString() + "\n;");

            aTable_Conso_Deplacement.Append("Batiment" + aBat.Index.ToString()+ ";;;Elec importée;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Deplacement.Append(aBat.O_Cef_elec_imp_deplacement_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Deplacement.Append(aBat.O_Cef_elec_imp_deplacement_annuel.ToString() + "\n;");

            aTable_Conso_Mobilier.Append("Batiment" + aBat.Index.ToString() + ";;;Elec importée;");
            for (int i = 0; i < 12; i++)
                aTable_Conso_Mobilier.Append(aBat.O_Cef_elec_imp_mobilier_mois[i].Valeur.ToString() + ";");
            aTable_Conso_Mobilier.Append(aBat.O_Cef_elec_imp_mobilier_annuel.ToString() + "\n;");

            aTable_Prod_PV.Append("Batiment" + aBat.Index.ToString() + ";;;Elec produite;");
            for (int i = 0; i < 12; i++)
                aTable_Prod_PV.Append(aBat.O_Eef_Prod_PV_mois[i].Valeur.ToString() + ";");
            aTable_Prod_PV.Append(aBat.O_Eef_Prod_PV_annuel.ToString() + "\n;");
            aTable_Prod_PV.Append(";;;Elec autoconsommée;");
            for (int i = 0; i < 12; i++)
                aTable_Prod_PV.Append(aBat.O_Eef_Prod_PV_AC_mois[i].Valeur.ToString() + ";");
            aTable_Prod_PV.Append(aBat.O_Eef_Prod_PV_AC_annuel.ToString() + "\n;");

            aTable_Prod_Coge.Append("Batiment" + aBat.Index.ToString()+ ";;;Elec produite;"  );
            for (int i = 0; i < 12; i++)
                aTable_Prod_Coge.Append(aBat.O_Eef_Prod_Coge_mois[i].Valeur.ToString() + ";");
            aTable_Prod_Coge.Append(aBat.O_Eef_Prod_Coge_annuel.ToString() + "\n;");
            aTable_Prod_Coge.Append(";;;Elec autoconsommée;");
            for (int i = 0; i < 12; i++)
                aTable_Prod_Coge.Append(aBat.O_Eef_Prod_Coge_AC_mois[i].Valeur.ToString() + ";");
            aTable_Prod_Coge.Append(aBat.O_Eef_Prod_Coge_AC_annuel.ToString() + "\n;");
        }
        /// <summary>
        /// Assembles the full energy block for one building. Zone rows go into ten builders and
        /// building rows into ten matching *_Enrg builders, and each pair is handed to
        /// Sorties_Mensuelles. The fixed output order is: annual primary energy, generation
        /// undersizing, the ten monthly tables (heating, cooling, hot water, lighting, ventilation,
        /// distribution, occupant movement, furniture, PV, cogeneration), then annual final energy
        /// by use and by energy type.
        /// </summary>
        public void Send_To_Output_C(RT_Data_Sortie_Batiment_C aBatiment, RT_Data_Sortie_Projet aProjet,  StringBuilder aTitle)
        {
            List<RT_Data_Sortie_Generation> l_Sortie_List = aProjet.Data_Sortie_Generation_Collection;
            StringBuilder l_Table_Conso_Ch                = new StringBuilder();
            StringBuilder l_Table_Conso_Fr                = new StringBuilder();
            StringBuilder l_Table_Conso_Ecl               = new StringBuilder();
            StringBuilder l_Table_Conso_Vent              = new StringBuilder();
            StringBuilder l_Table_Conso_Dist              = new StringBuilder();
            StringBuilder l_Table_Prod_PV                 = new StringBuilder();
            StringBuilder l_Table_Conso_ECS               = new StringBuilder();
            StringBuilder l_Table_Deplac                  = new StringBuilder();
            StringBuilder l_Table_Mobilier                = new StringBuilder();
            StringBuilder l_Table_Coge                    = new StringBuilder();
            StringBuilder l_Table_Conso_Ch_Enrg           = new StringBuilder();
            StringBuilder l_Table_Conso_Fr_Enrg           = new StringBuilder();
            StringBuilder l_Table_Conso_ECS_Enrg          = new StringBuilder();
            StringBuilder l_Table_Conso_Ecl_Enrg          = new StringBuilder();
            StringBuilder l_Table_Conso_Vent_Enrg         = new StringBuilder();
            StringBuilder l_Table_Conso_Dist_Enrg         = new StringBuilder();
            StringBuilder l_Table_Deplac_Enrg             = new StringBuilder();
            StringBuilder l_Table_Mob_Enrg                = new StringBuilder();
            StringBuilder l_Table_Conso_PV_Enrg           = new StringBuilder();
            StringBuilder l_Table_Conso_Coge_Enrg         = new StringBuilder();

            // Every zone is appended before any table is written, because each monthly table needs
            // the rows of all zones.
            foreach (RT_Data_Sortie_Zone_C l_Zone in aBatiment.Data_Sortie_Zone_C_Collection)
            {
                Create_Output_C_By_Zone(aProjet, l_Zone, l_Table_Conso_Ch, l_Table_Conso_Fr, l_Table_Conso_Ecl, l_Table_Conso_Vent,
                                        l_Table_Conso_Dist, l_Table_Conso_ECS, l_Table_Deplac, l_Table_Mobilier, 
                                        l_Table_Prod_PV, l_Table_Coge);
            }
            // Building rows go into their own builders so that Sorties_Mensuelles can place them
            // above the zone rows, even though the zones were processed first.
            Create_Output_C_Batiment(aBatiment, l_Table_Conso_Ch_Enrg, l_Table_Conso_Fr_Enrg, l_Table_Conso_Ecl_Enrg, l_Table_Conso_Vent_Enrg,
                                     l_Table_Conso_Dist_Enrg, l_Table_Conso_ECS_Enrg, l_Table_Deplac_Enrg, l_Table_Mob_Enrg, 
                                     l_Table_Conso_PV_Enrg, l_Table_Conso_Coge_Enrg);
            aTitle.Append(Calcul_Conso_Ann_Energies_Primaires(aBatiment));
            // The indicator table is written directly into aTitle, so its returned builder is not
            // needed here. It lists the project's generation collection, so with several buildings
            // the same list appears in every building's block.
            Affichage_Indicateurs_Sous_Dimensionnement(l_Sortie_List, aTitle);
            // The zone builder is passed before the building builder, matching Sorties_Mensuelles'
            // parameter order, which emits the building rows first.
            aTitle.Append(Sorties_Mensuelles(aBatiment.O_SREF,
                          new StringBuilder("Quantités d'énergie finale importées pour le chauffage"),
                          new StringBuilder("kWh/m2SREF"), l_Table_Conso_Ch, l_Table_Conso_Ch_Enrg,
                                           aBatiment.Index));
            aTitle.Append(Sorties_Mensuelles(aBatiment.O_SREF,
                          new StringBuilder("Quantités d'énergie finale importées pour le refroidissement"),
                          new StringBuilder("kWh/m2SREF"), l_Table_Conso_Fr, l_Table_Conso_Fr_Enrg,
                                           aBatiment.Index));
            aTitle.Append(Sorties_Mensuelles(aBatiment.O_SREF,
                          new StringBuilder("Quantités d'énergie finale importées pour l'ECS"),
                          new StringBuilder("kWh/m2SREF"), l_Table_Conso_ECS, l_Table_Conso_ECS_Enrg,
                                           aBatiment.Index));
            aTitle.Append(Sorties_Mensuelles(aBatiment.O_SREF,
                          new StringBuilder("Quantités d'énergie finale importées pour l'éclairage"),
                          new StringBuilder("kWh/m2SREF"), l_Table_Conso_Ecl, l_Table_Conso_Ecl_Enrg,
                                           aBatiment.Index));
            aTitle.Append(Sorties_Mensuelles(aBatiment.O_SREF,
                          new StringBuilder("Quantités d'énergie finale importées pour la ventilation"),
                          new StringBuilder("kWh/m2SREF"), l_Table_Conso_Vent, l_Table_Conso_Vent_Enrg,
                                           aBatiment.Index));
            aTitle.Append(Sorties_Mensuelles(aBatiment.O_SREF, 
                          new StringBuilder("Quantités d'énergie finale importées pour la distribution"),
                          new StringBuilder("kWh/m2SREF"), l_Table_Conso_Dist, l_Table_Conso_Dist_Enrg,
                                           aBatiment.Index));
            aTitle.Append(Sorties_Mensuelles(aBatiment.O_SREF,
                          new StringBuilder("Quantités d'énergie finale importées pour le déplacement des occupants"),
                          new StringBuilder("kWh/m2SREF"), l_Table_Deplac, l_Table_Deplac_Enrg,
                                           aBatiment.Index));
            aTitle.Append(Sorties_Mensuelles(aBatiment.O_SREF,
                          new StringBuilder("Quantités d'énergie finale importées pour l'usage mobilier"),
                          new StringBuilder("kWh/m2SREF"), l_Table_Mobilier, l_Table_Mob_Enrg,
                                           aBatiment.Index));
            aTitle.Append(Sorties_Mensuelles(aBatiment.O_SREF,
                          new StringBuilder("Production d'électricité en énergie finale par les installations photovoltaïques"),
                          new StringBuilder("kWh/m2SREF"), l_Table_Prod_PV, l_Table_Conso_PV_Enrg,
                                           aBatiment.Index));
            aTitle.Append(Sorties_Mensuelles(aBatiment.O_SREF,
                          new StringBuilder("Production d'électricité en énergie finale par les systèmes de cogénération"),
                          new StringBuilder("kWh/m2SREF"), l_Table_Coge, l_Table_Conso_Coge_Enrg,
                                           aBatiment.Index));
            aTitle.Append(Calcul_Poste_Finale(aBatiment));
            aTitle.Append(Calcul_Type_Energie_Finale(aBatiment));
            aTitle.Append("\n");
        }

        /// <summary>
        /// Places one building's degree-hour table between line breaks, so consecutive buildings
        /// are separated by a blank row.
        /// </summary>
        public void Send_To_Output_D(RT_Data_Sortie_Batiment_D aBatiment, StringBuilder aTitle, E_Mode_de_calcul aMode)
        {
            aTitle.Append("\n");
            aTitle.Append(Calcul_DIES(aBatiment,aMode));
            aTitle.Append("\n");
        }
        /// <summary>
        /// Builds one monthly table: a title row with the unit in brackets, a header row with "Type
        /// d'énergie" in field five, months 1 to 12 and "Total annuel", then the building rows and
        /// the zone rows. Both row builders already end with "\n;", so the extra "\n;" between them
        /// produces a row of empty fields that separates the building from its zones.
        /// </summary>
        private StringBuilder Sorties_Mensuelles(double aSREF, StringBuilder aTitle_Energie, StringBuilder aUnite, StringBuilder aTitleZone, StringBuilder aTitleBat, 
                                                 int aNumBatiment)
        {
            StringBuilder l_Table = new StringBuilder();
            // The two builders' contents are concatenated, for example "Quantités d'énergie finale
            // importées pour le chauffage (kWh/m2SREF)".
            l_Table.Append(";;;"+ aTitle_Energie + " (" + aUnite + ")\n;");
            l_Table.Append(";;;Type d'énergie;1;");
            l_Table.Append("2;");
            l_Table.Append("3;");
            l_Table.Append("4;");
            l_Table.Append("5;");
            l_Table.Append("6;");
            l_Table.Append("7;");
            l_Table.Append("8;");
            l_Table.Append("9;");
            l_Table.Append("10;");
            l_Table.Append("11;");
            l_Table.Append("12;");
            l_Table.Append("Total annuel\n;");
            l_Table.Append(aTitleBat);
            l_Table.Append("\n;");
            l_Table.Append(aTitleZone);
            l_Table.Append( "\n");
            return l_Table;
        }
        /// <summary>
        /// Annual primary-energy summary for one building and its zones. The header puts SREF in
        /// field five, then Cef, Cep, Cep_occ, Cep_nr, Cep_Max and Cep_nr_Max in fields six to
        /// eleven. After three empty fields come the two BEPOS balances in fields fifteen and
        /// sixteen and the four BEPOS maxima in fields seventeen to twenty.
        /// </summary>
        private StringBuilder Calcul_Conso_Ann_Energies_Primaires(RT_Data_Sortie_Batiment_C aBatiment)
        {
            StringBuilder l_Table = new StringBuilder();
            l_Table.Append(";;;Consommations annuelles totales  en énergie primaire \n;");
            l_Table.Append(";;;");
            l_Table.Append("SREF (m2);");
            l_Table.Append("Cef (kWh/m2SREF par an);");
            l_Table.Append("Cep (kWh/m2SREF par an);");
            l_Table.Append("Cep_occ (kWh/occ par an);");
            l_Table.Append("Cep_nr (kWh/m2SREF par an);");
            l_Table.Append("Cep_Max (kWh/m2SREF par an);");
            l_Table.Append("Cep_nr_Max (kWh/m2SREF par an);");
            l_Table.Append(";;;O_Bilan_BEPOS_annuel niv 1-2(kWh(EP)/ (m2 SREF) );");
            l_Table.Append("O_Bilan_BEPOS_annuel niv 3-4(kWh(EP)/ (m2 SREF) );");
            l_Table.Append("O_BilanBEPOS_max_1(kWhep/m².SREF.an );");
            l_Table.Append("O_BilanBEPOS_max_2(kWhep/m².SREF.an );");
            l_Table.Append("O_BilanBEPOS_max_3(kWhep/m².SREF.an );");
            l_Table.Append("O_BilanBEPOS_max_4(kWhep/m².SREF.an );");
            l_Table.Append("\n;");
            l_Table.Append("Batiment" + aBatiment.Index.ToString() + ";;;");
            l_Table.Append(aBatiment.O_SREF);
            l_Table.Append(";");
            l_Table.Append(aBatiment.O_Cef_annuel);
            l_Table.Append(";");
            l_Table.Append(aBatiment.O_Cep_annuel);
            l_Table.Append(";");
            l_Table.Append(aBatiment.O_Cep_annuel_occ);
            l_Table.Append(";");
            l_Table.Append(aBatiment.O_Cep_nr_annuel);
            l_Table.Append(";");
            l_Table.Append(aBatiment.O_Cep_Max);
            l_Table.Append(";");
            l_Table.Append(aBatiment.O_Cep_nr_Max);
            // Four semicolons close Cep_nr_Max and skip the three empty fields, so the building's
            // BEPOS balances land under their headers.
            l_Table.Append(";;;;");
            l_Table.Append(aBatiment.O_Bilan_BEPOS_annuel_niv_1_2);
            l_Table.Append(";");
            l_Table.Append(aBatiment.O_Bilan_BEPOS_annuel_niv_3_4);
            l_Table.Append(";");
            l_Table.Append(aBatiment.O_BilanBEPOS_max_1);
            l_Table.Append(";");
            l_Table.Append(aBatiment.O_BilanBEPOS_max_2);
            l_Table.Append(";");
            l_Table.Append(aBatiment.O_BilanBEPOS_max_3);
            l_Table.Append(";");
            l_Table.Append(aBatiment.O_BilanBEPOS_max_4);
            l_Table.Append(";");
            l_Table.Append("\n;;");
            // Zone rows fill only SREF, Cef, Cep, Cep_nr and the four BEPOS maxima. The empty
            // cells left for Cep_occ, Cep_Max, Cep_nr_Max and the two balances keep each zone
            // value under the same header as the building value.
            foreach (RT_Data_Sortie_Zone_C l_Zone in aBatiment.Data_Sortie_Zone_C_Collection)
            {
                l_Table.Append("Zone" + l_Zone.Index.ToString()+ ";;");
                l_Table.Append(l_Zone.O_SREF);
                l_Table.Append(";");
                l_Table.Append(l_Zone.O_Cef_annuel.ToString()+";");
                l_Table.Append(l_Zone.O_Cep_annuel.ToString()+";");
                l_Table.Append(";");
                l_Table.Append(l_Zone.O_Cep_nr_annuel.ToString()+";");
                // These seven separators leave fields ten to sixteen empty, so O_BilanBEPOS_max_1
                // falls in field seventeen, as in the header.
                l_Table.Append(";;;;;;;");
                l_Table.Append(l_Zone.O_BilanBEPOS_max_1.ToString() + ";");
                l_Table.Append(l_Zone.O_BilanBEPOS_max_2.ToString() + ";");
                l_Table.Append(l_Zone.O_BilanBEPOS_max_3.ToString() + ";");
                l_Table.Append(l_Zone.O_BilanBEPOS_max_4.ToString() + ";");
                l_Table.Append(";");
                // Each zone row ends with "\n;;", which gives the next row the two leading empty
                // fields its zone label needs.
                l_Table.Append("\n;;");
            }
            l_Table.Append("\n");
            return l_Table;
        }
        /// <summary>
        /// Annual imported final energy by use, as a three-level table: the building, then each
        /// zone, then that zone's groups. Their labels sit in fields two, three and four, and SREF
        /// in field five. Columns run heating, cooling, hot water, lighting, ventilation and
        /// distribution auxiliaries, occupant movement, furniture, PV and cogeneration production,
        /// with the total in field sixteen.
        /// </summary>
        private StringBuilder Calcul_Poste_Finale(RT_Data_Sortie_Batiment_C aBatiment)
        {
            StringBuilder l_Table = new StringBuilder();
            l_Table.Append(";;;Quantité d'énergie annuelle importée par poste en énergie finale (kWh/m2SREF par an)\n;");
            l_Table.Append(";;;");
            l_Table.Append("SREF (m2);Chauffage;Refroidissement;ECS;Eclairage;Aux. ventilation;Aux. distribution; Deplacement;Usages mobiliers;Prod. PV;Prod. Cogé.;Total\n;");
            l_Table.Append("Batiment" + aBatiment.Index.ToString() + ";;;");
            l_Table.Append(aBatiment.O_SREF.ToString()+ ";");
            l_Table.Append(aBatiment.O_Cef_imp_ch_annuel.ToString()+ ";");
            l_Table.Append(aBatiment.O_Cef_imp_fr_annuel.ToString() + ";");
            l_Table.Append(aBatiment.O_Cef_imp_ecs_annuel.ToString() + ";");
            l_Table.Append(aBatiment.O_Cef_imp_ecl_annuel.ToString() + ";");
            l_Table.Append(aBatiment.O_Cef_imp_auxvent_annuel.ToString() + ";");
            l_Table.Append(aBatiment.O_Cef_imp_auxdist_annuel.ToString() + ";");
            l_Table.Append(aBatiment.O_Cef_imp_deplacement_annuel.ToString() + ";");
            l_Table.Append(aBatiment.O_Cef_imp_mobilier_annuel.ToString() + ";");
            l_Table.Append(aBatiment.O_Eef_Prod_PV_annuel.ToString() + ";");
            l_Table.Append(aBatiment.O_Eef_Prod_Coge_annuel.ToString() + ";");
            // The Total column reads the stored O_Cef_annuel value; no sum of the preceding
            // columns is computed here.
            l_Table.Append(aBatiment.O_Cef_annuel);
            l_Table.Append("\n;");
            // Zones and groups are numbered by position starting at 1, with j restarting for every
            // zone, rather than by the Index property used in other tables.
            int i = 1;
            foreach (RT_Data_Sortie_Zone_C l_Zone in aBatiment.Data_Sortie_Zone_C_Collection)
            {
                l_Table.Append(";Zone" + i.ToString()+";;");
                l_Table.Append(l_Zone.O_SREF.ToString() + ";");
                l_Table.Append(l_Zone.O_Cef_imp_ch_annuel.ToString() + ";");
                l_Table.Append(l_Zone.O_Cef_imp_fr_annuel.ToString() + ";");
                l_Table.Append(l_Zone.O_Cef_imp_ecs_annuel.ToString() + ";");
                l_Table.Append(l_Zone.O_Cef_imp_ecl_annuel.ToString() + ";");
                l_Table.Append(l_Zone.O_Cef_imp_auxvent_annuel.ToString() + ";");
                l_Table.Append(l_Zone.O_Cef_imp_auxdist_annuel.ToString() + ";");
                l_Table.Append(l_Zone.O_Cef_imp_deplacement_annuel.ToString() + ";");
                l_Table.Append(l_Zone.O_Cef_imp_mobilier_annuel.ToString() + ";");
                // Zone rows leave the PV and cogeneration columns empty. Group rows leave four
                // cells empty (occupant movement, furniture, PV and cogeneration), so the total
                // still reaches field sixteen.
                l_Table.Append(";");
                l_Table.Append(";");
                l_Table.Append(l_Zone.O_Cef_annuel);
                l_Table.Append("\n;");
                int j = 1;
                foreach (RT_Data_Sortie_Groupe_C l_Groupe in l_Zone.Data_Sortie_Groupe_C_Collection)
                {
                    l_Table.Append(";;Groupe" + j.ToString()+";");
                    l_Table.Append(l_Groupe.O_SREF.ToString() + ";");
                    l_Table.Append(l_Groupe.O_Cef_ch_annuel.ToString() + ";");
                    l_Table.Append(l_Groupe.O_Cef_fr_annuel.ToString() + ";");
                    l_Table.Append(l_Groupe.O_Cef_ecs_annuel.ToString() + ";");
                    l_Table.Append(l_Groupe.O_Cef_ecl_annuel.ToString() + ";");
                    l_Table.Append(l_Groupe.O_Cef_aux_ventilateur_annuel.ToString() + ";");
                    l_Table.Append(l_Groupe.O_Cef_aux_distribution_annuel.ToString() + ";");
                    l_Table.Append(";;;;");
                    l_Table.Append(l_Groupe.O_Cef_annuel);
                    l_Table.Append("\n;");
                    j++;
                }
                i++;
            }
            l_Table.Append("\n");
            return l_Table;
        }
        /// <summary>
        /// Same three-level layout as Calcul_Poste_Finale, split by energy carrier: gas, oil, wood,
        /// electricity, heating network, PV and cogeneration production, with the total in field
        /// thirteen. Only the building row fills the two production columns. Building and zone rows
        /// read the *_imp_annuel fields, while group rows read O_Cef_*_annuel. Building and group
        /// rows end with three extra empty fields.
        /// </summary>
        private StringBuilder Calcul_Type_Energie_Finale(RT_Data_Sortie_Batiment_C aBatiment)
        {
            StringBuilder l_Table = new StringBuilder();
            l_Table.Append(";;;Quantité d'énergie annuelle importée par type d'énergie en énergie finale (kWh/m2SREF par an)\n;");
            l_Table.Append(";;;");
            l_Table.Append("SREF (m2);Gaz;Fioul;Bois;Electricité;Réseau de chaleur;Prod. PV;Prod. Cogé.;Total\n;");
            l_Table.Append("Batiment" + aBatiment.Index.ToString() + ";;;");
            l_Table.Append(aBatiment.O_SREF.ToString() + ";");
            l_Table.Append(aBatiment.O_Cef_gaz_imp_annuel.ToString()+ ";");
            l_Table.Append(aBatiment.O_Cef_fioul_imp_annuel.ToString()+ ";");
            l_Table.Append(aBatiment.O_Cef_bois_imp_annuel.ToString()+ ";");
            l_Table.Append(aBatiment.O_Cef_elec_imp_annuel.ToString()+ ";");
            l_Table.Append(aBatiment.O_Cef_reseau_imp_annuel.ToString()+ ";");
            l_Table.Append(aBatiment.O_Eef_Prod_PV_annuel.ToString() + ";");
            l_Table.Append(aBatiment.O_Eef_Prod_Coge_annuel.ToString() + ";");
            l_Table.Append(aBatiment.O_Cef_annuel.ToString() + ";");
            l_Table.Append(";");
            l_Table.Append(";");
            l_Table.Append(";");
            l_Table.Append("\n;");
            int i = 1;
            foreach (RT_Data_Sortie_Zone_C l_Zone in aBatiment.Data_Sortie_Zone_C_Collection)
            {
                l_Table.Append(";Zone" + i.ToString() + ";;");
                l_Table.Append(l_Zone.O_SREF.ToString() + ";");
                l_Table.Append(l_Zone.O_Cef_gaz_imp_annuel.ToString() + ";");
                l_Table.Append(l_Zone.O_Cef_fioul_imp_annuel.ToString() + ";");
                l_Table.Append(l_Zone.O_Cef_bois_imp_annuel.ToString() + ";");
                l_Table.Append(l_Zone.O_Cef_elec_imp_annuel.ToString() + ";");
                l_Table.Append(l_Zone.O_Cef_reseau_imp_annuel.ToString() + ";");
                l_Table.Append(";");
                l_Table.Append(";");
                l_Table.Append(l_Zone.O_Cef_annuel.ToString()+";");
                l_Table.Append("\n;");
                int j = 1;
                foreach (RT_Data_Sortie_Groupe_C l_Groupe in l_Zone.Data_Sortie_Groupe_C_Collection)
                {
                    l_Table.Append(";;Groupe" + j.ToString() + ";");
                    l_Table.Append(l_Groupe.O_SREF.ToString() + ";");
                    l_Table.Append(l_Groupe.O_Cef_gaz_annuel.ToString() + ";");
                    l_Table.Append(l_Groupe.O_Cef_fioul_annuel.ToString() + ";");
                    l_Table.Append(l_Groupe.O_Cef_bois_annuel.ToString() + ";");
                    l_Table.Append(l_Groupe.O_Cef_elec_annuel.ToString() + ";");
                    l_Table.Append(l_Groupe.O_Cef_reseau_annuel.ToString() + ";");
                    l_Table.Append(";");
                    l_Table.Append(";");
                    l_Table.Append(l_Groupe.O_Cef_annuel.ToString() + ";");
                    l_Table.Append(";");
                    l_Table.Append(";");
                    l_Table.Append(";");
                    l_Table.Append("\n;");
                    j++;
                }
                i++;
            }
            l_Table.Append("\n");
            return l_Table;
        }
        /// <summary>
        /// Degree-hour discomfort table for one building: a header with five value columns, a
        /// building row holding only its label, then a label row for each zone and a value row for
        /// each group. Values exist only at group level, and zones and groups are numbered by
        /// position from 1.
        /// </summary>
        private StringBuilder Calcul_DIES(RT_Data_Sortie_Batiment_D aBatiment, E_Mode_de_calcul aMode)
        {
            StringBuilder l_Table = new StringBuilder();
            l_Table.Append(";;;;");
            // The header starts after four separators, so the first value column is field five.
            // Group rows, which read ;;;Groupe1; once the carried semicolon is counted, put their
            // first value in that same field.
            l_Table.Append("Degrés-heures d'inconfort  (°C.h); Nombre d'heures d'inconfort total (h);Nombre d'heures d'inconfort d'au moins +1°C (h);Nombre d'heures d'inconfort d'au moins +2°C (h);DHmax : degrés-heures d'inconfort maximum (°C.h)\n;");
            l_Table.Append("Batiment" + aBatiment.Index.ToString() + ";;;");
            l_Table.Append( "\n;");
            int i = 1;
            foreach (RT_Data_Sortie_Zone_D l_Zone in aBatiment.Data_Sortie_Zone_D_Collection)
            {
                l_Table.Append(";Zone" + i.ToString() + ";;");
                l_Table.Append("\n;");
                int j = 1;
                foreach (RT_Data_Sortie_Groupe_D l_Groupe in l_Zone.Data_Sortie_Groupe_D_Collection)
                {
                    l_Table.Append(";;Groupe" + j.ToString() + ";");
                    // DH_Surchauffe_ete reads the ThDB fields. Any other mode reaching this point,
                    // which from Write_RE2020_Output can only be DH_Inconfort_hiver, reads the
                    // ThDC fields. O_NbDegresHeures_max is written in both branches.
                    if (aMode == E_Mode_de_calcul.DH_Surchauffe_ete)
                    {
                        l_Table.Append(l_Groupe.O_NbDegresHeures_ThDB.ToString() + ";");
                        l_Table.Append(l_Groupe.O_Nb_h_inconf_ThDB.ToString() + ";");
                        l_Table.Append(l_Groupe.O_Nb_h_inconf_1_ThDB.ToString() + ";");
                        l_Table.Append(l_Groupe.O_Nb_h_inconf_2_ThDB.ToString() + ";");
                        l_Table.Append(l_Groupe.O_NbDegresHeures_max.ToString() + ";");
                    }
                    else
                    {
                        l_Table.Append(l_Groupe.O_NbDegresHeures_ThDC.ToString() + ";");
                        l_Table.Append(l_Groupe.O_Nb_h_inconf_ThDC.ToString() + ";");
                        l_Table.Append(l_Groupe.O_Nb_h_inconf_1_ThDC.ToString() + ";");
                        l_Table.Append(l_Groupe.O_Nb_h_inconf_2_ThDC.ToString() + ";");
                        l_Table.Append(l_Groupe.O_NbDegresHeures_max.ToString() + ";");
                    }
                    l_Table.Append("\n;");
                    j++;
                }
                i++;
            }
            return l_Table;
        }
        /// <summary>
        /// Writes one row per generation with its undersizing state for heating plus hot water and
        /// for cooling, and returns the same builder it received. Each state comes from a short
        /// flag and a long flag. Long wins whenever it is set, short alone gives "Sousdim court",
        /// and neither gives "Pas de sous-dimensionnement". For example, heating with Court true
        /// and Long false and cooling with both flags false gives ;Génération1;;;Sousdim court;Pas
        /// de sous-dimensionnement;.
        /// </summary>
        private StringBuilder Affichage_Indicateurs_Sous_Dimensionnement(List<RT_Data_Sortie_Generation> aSortie_Generation_Collection,
                                                                         StringBuilder aTitle)
        {
            aTitle.Append(";;;Indicateurs de sous-dimensionnement des générations\n;");
            aTitle.Append(";;;");
            // The header row ends with a bare line break, so each generation row supplies its own
            // leading semicolon and its first state lands in field five, under "Chauffage et ECS".
            aTitle.Append("Chauffage et ECS;Refroidissement\n");
            foreach (RT_Data_Sortie_Generation l_G in aSortie_Generation_Collection)
            {
                aTitle.Append(";Génération" + l_G.Index.ToString() + ";;;");
                // The four branches cover every combination of the two flags, so exactly one label
                // is written per use and the cooling state stays in the next column.
                if (l_G.O_Idsousdim_Court_Ch && l_G.O_Idsousdim_Long_Ch)
                    aTitle.Append("Sousdim long;");
                else if (l_G.O_Idsousdim_Court_Ch && !l_G.O_Idsousdim_Long_Ch)
                    aTitle.Append("Sousdim court;");
                else if (!l_G.O_Idsousdim_Court_Ch && !l_G.O_Idsousdim_Long_Ch)
                    aTitle.Append("Pas de sous-dimensionnement;");
                else if (!l_G.O_Idsousdim_Court_Ch && l_G.O_Idsousdim_Long_Ch)
                    aTitle.Append("Sousdim long;");
                if (l_G.O_Idsousdim_Court_Fr && l_G.O_Idsousdim_Long_Fr)
                    aTitle.Append("Sousdim long;");
                else if (l_G.O_Idsousdim_Court_Fr && !l_G.O_Idsousdim_Long_Fr)
                    aTitle.Append("Sousdim court;");
                else if (!l_G.O_Idsousdim_Court_Fr && !l_G.O_Idsousdim_Long_Fr)
                    aTitle.Append("Pas de sous-dimensionnement;");
                else if (!l_G.O_Idsousdim_Court_Fr && l_G.O_Idsousdim_Long_Fr)
                    aTitle.Append("Sousdim long;");
                aTitle.Append("\n");
            }
            aTitle.Append( "\n");
            return aTitle;
        }
        /// <summary>
        /// One value row for a comfort group: the label "Groupe{Index} : {Name}" in the fourth
        /// field, then Tic, Tic_Ref and the group type. For ParoiOpaque_surventilee, a dash takes
        /// the place of Tic_Ref. The type is written as the enum member name with underscores
        /// turned into spaces, so ParoiOpaque_surventilee prints as "ParoiOpaque surventilee".
        /// </summary>
        public void Send_To_Output_TIC(RT_Data_Sortie_Groupe_E aGroupe, StringBuilder l_Title)
        {
            l_Title.Append(";;Groupe" + aGroupe.Index.ToString()+" : "+ aGroupe.Name + ";");
            l_Title.Append(aGroupe.O_Tic.ToString() + ";");
            if(aGroupe.O_Type_Groupe!= E_Type_Groupe.ParoiOpaque_surventilee)
                l_Title.Append(aGroupe.O_Tic_Ref.ToString() + ";");
            else
                l_Title.Append("-;");
            l_Title.Append(aGroupe.O_Type_Groupe.ToString().Replace("_", " ") + ";");
            // The row ends with "\n;" and then "\n", which leaves a row of one empty field after
            // each group, before the next group's header.
            l_Title.Append("\n;");
            l_Title.Append("\n");
        }
        /// <summary>
        /// Opens a_FileName under m_DLL_Directory for writing with the given encoding, replacing
        /// any existing content because append is false, and returns the writer through a_Stream.
        /// On a retryable I/O failure it calls itself after one second, so a_Stream is set by
        /// whichever nested call finally succeeds; the number of attempts is not limited.
        /// </summary>
        private void TryCatchOpenStreanWriter(StringBuilder a_FileName, Encoding a_Encoding, ref StreamWriter a_Stream)
        {
            try
            {
                a_Stream = new StreamWriter(m_DLL_Directory + a_FileName.ToString(), false, a_Encoding);
            }
            catch (DirectoryNotFoundException)
            {
                // DirectoryNotFoundException and PathTooLongException derive from IOException, so
                // these clauses must stay above the IOException clause. C# rejects a catch clause
                // placed after one that already catches its base type.
                throw;
            }
            catch (PathTooLongException)
            {
                throw;
            }
            catch (IOException)
            {
                // Only an I/O failure such as a file held open elsewhere is retried; a bad path or
                // a missing right is passed to the caller.
                Status.Declenche_Status("Veuillez fermer le fichier " + a_FileName.ToString());
                // The status message names the file, and the one-second pause spaces out the
                // attempts.
                Thread.Sleep(1000);
                TryCatchOpenStreanWriter(a_FileName, a_Encoding, ref a_Stream);                
            }
        }
        /// <summary>
        /// Copies aFileFullName to aCopyName inside m_DLL_Directory, overwriting the target. Every
        /// exception is caught, not only I/O ones, so any failure leads to a status message naming
        /// the copy, a one-second wait and a new attempt through recursion, repeated until the copy
        /// succeeds.
        /// </summary>
        private void TryCatchCopy(string aFileFullName, string aCopyName)
        {
            try
            {
                File.Copy(m_DLL_Directory + aFileFullName, m_DLL_Directory + aCopyName, true);
            }
            catch
            {
                Status.Declenche_Status("Veuillez fermer le fichier " + aCopyName.ToString());
                Thread.Sleep(1000);
                TryCatchCopy(aFileFullName, aCopyName);
            }
        }
    }
}
