namespace T5_Elvilio_ModuleAppartement
{
    using System;
    using System.ComponentModel.Composition;
    using System.Diagnostics;
    using System.Globalization;
    using System.IO;
    using System.Linq;
    using System.Xml.Linq;
    using System.Xml.Serialization;

    using RT2012.Extensions.Distribution_Intergroupe_Chaud;

    using RentaRo;

    using RT2012.Extensions;
    using RT2012.Extensions.Enums;

    #region 00 Constantes RT 2012 (Batiment)



    /// <summary>
    /// Empty holder that keeps the constants region in place.
    /// </summary>
    internal class ModuleAppartementRT2012Constantes
    {
    }

    #endregion Constantes RT 2012 (Batiment)



    #region 034 Debogage
    /// <summary>
    ///     Debogage
    /// </summary>
    /// <remarks>
    ///     Methodes of classe "Debogage" to export results in a excel file
    /// </remarks>
    public static class Debogage
    {
        /// <summary>
        ///     classeurs ecs seul
        /// </summary>
        /// <remarks>
        ///     Element XmL containning results of environment 19 ecs seul
        /// </remarks>
        public static XElement classeursEcsSeul;
        /// <summary>
        ///     classeurs mixte
        /// </summary>
        /// <remarks>
        ///     Element xmL containning results of environment 20 : ecs and chauffage
        /// </remarks>
        public static XElement classeursMixte;

        /// <summary>
        ///     initialiser file debug
        /// </summary>
        /// <remarks>
        ///     Methode that initialize the debug file
        /// </remarks>
        /// <param name="sNomFichier">
        ///     name of file
        /// </param>
        /// <param name="bModeAjout">
        ///     mode ajout
        /// </param>
        /// <returns>
        ///     stream writer
        /// </returns>
        public static StreamWriter Init_File_Debug(string sNomFichier, bool bModeAjout)
        {
            // When bModeAjout is true an existing file is appended to, and when false it is
            // overwritten. A missing file is created in both cases. The caller owns the returned
            // writer and must dispose it so the buffered text reaches the disk.
            var monFichier = new StreamWriter(sNomFichier, bModeAjout);

            return monFichier;
        }
        /// <summary>
        ///     afficher file debug
        /// </summary>
        /// <remarks>
        ///     Methode that display the debug file
        /// </remarks>
        /// <param name="sNomExecutable">
        ///     name of executable
        /// </param>
        /// <param name="sNomFichier">
        ///     name of file
        /// </param>
        public static void Afficher_File_Debug(string sNomExecutable, string sNomFichier)
        {
            // The file name is handed over as the program's argument line, so a path containing
            // spaces must already be quoted by the caller. The call returns without waiting for
            // the program to exit.
            System.Diagnostics.Process.Start(sNomExecutable, sNomFichier);
        }

        /// <summary>
        ///     supprimer file debug
        /// </summary>
        /// <remarks>
        ///     Methode that delete the debug file
        /// </remarks>
        /// <param name="sNomFichier">
        ///     name of file
        /// </param>
        public static void Supprimer_File_Debug(string sNomFichier)
        {
            // The existence check lets the method be called when no debug file was produced. The
            // file can still disappear or be locked between the check and the delete, and
            // File.Delete would then throw.
            if (File.Exists(sNomFichier))
            {
                File.Delete(sNomFichier);
            }
        }

        /// <summary>
        ///     convertir chaine nan
        /// </summary>
        /// <remarks>
        ///     Methode that convert resultats
        /// </remarks>
        /// <param name="MaValeur">
        ///     ma valeur
        /// </param>
        /// <returns>
        ///     the converted resultat
        /// </returns>
        public static string ConvertirChaineNan(string MaValeur)
        {
            var RetourC = MaValeur;

            // The comparison is exact and case-sensitive, accent included. Any other text, and
            // null, is returned unchanged.
            if (MaValeur == "Non Numérique")
            {
                RetourC = "NAN";
            }

            return RetourC;
        }

        /// <summary>
        ///     creer cellule xm l
        /// </summary>
        /// <remarks>
        ///     Methode that create a excel sheet from xm document
        /// </remarks>
        /// <param name="Valeur">
        ///     ma valeur
        /// </param>
        /// <returns>
        ///     x element
        /// </returns>
        public static XElement CreerCelluleXML(string Valeur)
        {
            var xeCellule = new XElement(ss + "Cell");
            // The value is written as text with Type "String", so a numeric-looking string stays
            // text in the spreadsheet. Pass values through ConvertirChaineNan first if the "Non
            // Numérique" marker should read as NAN.
            var xeData = new XElement(ss + "Data", Valeur, new XAttribute(ss + "Type", CelluleChaine));

            // Ajout d'une cellule...
            xeCellule.Add(xeData);

            // Retour d'une cellule...
            return xeCellule;
        }

        /// <summary>
        ///     creer cellule xm l
        /// </summary>
        /// <remarks>
        ///     Methode that create a excel sheet from xm document
        /// </remarks>
        /// <param name="Precision">
        ///     precision
        /// </param>
        /// <param name="Valeur">
        ///     ma valeur
        /// </param>
        /// <returns>
        ///     x element
        /// </returns>
        public static XElement CreerCelluleXML(Double Valeur, Int32 Precision = -1)
        {
            var xeCellule = new XElement(ss + "Cell");
            XElement xeData = null;

            // Arrondi...
            if (Precision != -1)
            {
                Valeur = Math.Round(Valeur, Precision);
            }

            // Valeur...
            xeData = new XElement(ss + "Data", Valeur, new XAttribute(ss + "Type", CelluleNombre));

            // Ajout d'une cellule...
            xeCellule.Add(xeData);

            // Retour d'une cellule...
            return xeCellule;
        }

        /// <summary>
        ///     creer cellule xm l
        /// </summary>
        /// <remarks>
        ///     Methode that create a excel sheet from xm document
        /// </remarks>
        /// <param name="Valeur">
        ///     ma valeur
        /// </param>
        /// <returns>
        ///     x element
        /// </returns>
        public static XElement CreerCelluleXML(int Valeur)
        {
            var xeCellule = new XElement(ss + "Cell");
            var xeData = new XElement(
                ss + "Data",
                Convert.ToDouble(Valeur, CultureInfo.InvariantCulture),
                new XAttribute(ss + "Type", CelluleNombre));

            // Ajout d'une cellule...
            xeCellule.Add(xeData);

            // Retour d'une cellule...
            return xeCellule;
        }

        /// <summary>
        ///     initialiser tableauxml
        /// </summary>
        /// <remarks>
        ///     Methode that initialize the xml array
        /// </remarks>
        /// <param name="classeurs">
        ///     classeurs.
        /// </param>
        /// <param name="sNomOnglet">
        ///     s nom onglet.
        /// </param>
        public static void InitialiserTableauXML(ref XElement classeurs, string sNomOnglet)
        {
            // Replaces whatever the ref variable held, so any rows already built are discarded.
            // The workbook holds exactly one worksheet named sNomOnglet, and that worksheet holds
            // one empty Table. Callers that append rows are expected to find that Table under this
            // structure.
            classeurs = new XElement(ss + "Workbook", new XAttribute(XNamespace.Xmlns + "ss", sEspaceDeNom));
            var table = new XElement(
                ss + "Worksheet",
                new XAttribute(ss + "Name", sNomOnglet));

            table.Add(new XElement(ss + "Table"));
            classeurs.Add(table);
        }

        /// <summary>
        ///     The s espace de nom
        /// </summary>
        public static string sEspaceDeNom = "urn:schemas-microsoft-com:office:spreadsheet";
        /// <summary>
        ///     The ss
        /// </summary>
        public static XNamespace ss = sEspaceDeNom;
        /// <summary>
        ///     The cellule chaine
        /// </summary>
        public static string CelluleChaine = "String";
        /// <summary>
        ///     The cellule nombre
        /// </summary>
        public static string CelluleNombre = "Number";
    }

    #endregion
    #region 034 ECS



    /// <summary>
    ///     ModuleAppartementRT2012ChaudData data
    /// </summary>
    /// <remarks>
    ///     ModuleAppartementRT2012ChaudData extension classe
    /// </remarks>
    /// <param name="Id">
    ///     The iD
    /// </param>
    /// <param name="Id_Gen">
    ///     The id_ gen
    /// </param>
    /// <param name="Index">
    ///     The index
    /// </param>
    /// <param name="Name">
    ///     The name
    /// </param>
    /// <param name="Type_Prim">
    ///     The type_ prim
    /// </param>
    /// <param name="Ges_Reg_Primaire_Chaud">
    ///     The ges_ reg_ primaire_ chaud
    /// </param>
    public class ModuleAppartementRT2012ChaudData : IData_Distribution_Intergroupe_Chaud_Extension
    {
        /// <summary>
        ///     Gets or sets the IData_Extension Id_Gen
        /// </summary>
        /// <value>
        ///     id_ gen
        /// </value>
        /// <remarks>
        ///     indice generation of entity
        /// </remarks>
        [RentaRo_Link(Title = "Indice de génération", Link = "projet/generation")]
        public int Id_Gen { get; set; }

        /// <summary>
        ///     Gets or sets the NORBEMEX_Data_Distribution_Intergroupe_Chaud_RT_Data_Distribution_Intergroup_Chaud_Data_Extension
        ///     Index
        /// </summary>
        /// <value>
        ///     index
        /// </value>
        /// <remarks>
        ///     Index of distribution intergroupe chaud
        /// </remarks>
        [RentaRo_Property(Title = "Indice unique de la distribution intergroupe chaud")]
        public int Index { get; set; }

        /// <summary>
        ///     Gets or sets the NORBEMEX_Data_Distribution_Intergroupe_Chaud_RT_Data_Distribution_Intergroup_Chaud_Data_Extension
        ///     Name
        /// </summary>
        /// <value>
        ///     name
        /// </value>
        /// <remarks>
        ///     Name of distribution intergroupe chaud
        /// </remarks>
        [RentaRo_Property(Title = "Nom de la distribution intergroupe chaud")]
        public string Name { get; set; }

        /// <summary>
        ///     Gets or sets the NORBEMEX_Data_Distribution_Intergroupe_Chaud_RT_Data_Distribution_Intergroup_Chaud_Data_Extension
        ///     Type_Prim
        /// </summary>
        /// <value>
        ///     type_ prim
        /// </value>
        /// <remarks>
        ///     Type of distribution intergroupe chaud
        /// </remarks>
        [RentaRo_Property(Title = "Type de réseau de distribution intergroupe chaud")]
        public RT_Type_Prim Type_Prim { get; set; }

        /// <summary>
        ///     Gets or sets the NORBEMEX_Data_Distribution_Intergroupe_Chaud Ges_Reg_Primaire_Chaud field
        /// </summary>
        /// <value>
        ///     ges_ reg_ primaire_ chaud
        /// </value>
        /// <remarks>
        ///     Regulation of distribution intergroupe chaud
        /// </remarks>
        [XmlIgnore]
        public NORBEMEX_Data_Gestion_Regulation_Intergroupe_Chaud Ges_Reg_Primaire_Chaud { get; set; }

        /// <summary>
        ///     Gets or sets the NORBEMEX_Data_Base Index
        /// </summary>
        /// <value>
        ///     index
        /// </value>
        /// <remarks>
        ///     Index of distribution intergroupe chaud
        /// </remarks>
        [RentaRo_Property(Title = "Indice unique de la distribution")]
        int RT2012.Extensions.Base.NORBEMEX_Data_Base.Index
        {
            // The explicit interface member only forwards to the public Index, so both views
            // always read and write the same value.
            get
            {
                return Index;
            }
            set
            {
                Index = value;
            }
        }

        /// <summary>
        ///     Gets or sets the NORBEMEX_Data_Base Name
        /// </summary>
        /// <value>
        ///     name
        /// </value>
        /// <remarks>
        ///     Name of distribution intergroupe chaud
        /// </remarks>
        [RentaRo_Property(Title = "Nom de la distribution intergroupe chaud")]
        string RT2012.Extensions.Base.NORBEMEX_Data_Base.Name
        {
            // Forwards to the public Name, so the interface view and the class view share one
            // value.
            get
            {
                return Name;
            }
            set
            {
                Name = value;
            }
        }
    }




    #endregion ECS
}
