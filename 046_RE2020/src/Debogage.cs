using System.Xml.Linq;
using System.IO;
using System;

namespace RE2020
{
	/// <summary>
	/// Classe statique
	/// Fonctions de création de fichier de débogage
	/// </summary>
	public static class Debogage
	{
		public static string sEspaceDeNom = "urn:schemas-microsoft-com:office:spreadsheet";
		/// <summary>
		/// Built from sEspaceDeNom once, at type initialization. Reassigning sEspaceDeNom later
		/// changes the xmlns:ss declaration but not the element names.
		/// </summary>
		public static XNamespace ss = sEspaceDeNom;
		public static string CelluleChaine = "String";
		public static string CelluleNombre = "Number";
		public static XElement classeursEcsSeul;
		public static XElement classeursMixte;

		/// <summary>
		/// Retourne le flux d'écriture du fichier créé
		/// </summary>
		/// <param name="sNomFichier">Nom du fichier avec son chemin</param>
		/// <param name="bModeAjout">true : le fichier n'est pas ouvert en écrasement du fichier existant, le texte est ajouté à la fin du fichier</param>
		/// <returns>Objet StreamWriter</returns>
		public static StreamWriter Init_File_Debug(string sNomFichier, bool bModeAjout)
		{
			// The caller owns the writer and must dispose of it to flush. false overwrites the
			// file; in both modes a missing file is created.
			return new StreamWriter(sNomFichier, bModeAjout);
		}

		/// <summary>
		/// Affiche le fichier créé grâce à la commande ouverte par la variable 'sNomExecutable'
		/// </summary>
		/// <param name="sNomExecutable"></param>
		/// <param name="sNomFichier"></param>
		public static void Afficher_File_Debug(string sNomExecutable, string sNomFichier)
		{
			System.Diagnostics.Process.Start(sNomExecutable, sNomFichier);
		}

		/// <summary>
		/// Supprime le fichier passé en paramètre
		/// </summary>
		/// <param name="sNomFichier"></param>
		public static void Supprimer_File_Debug(string sNomFichier)
		{
			if (File.Exists(sNomFichier))
			{
				File.Delete(sNomFichier);
			}
		}

		public static string ConvertirChaineNan(string MaValeur)
		{
			// Exact, case-sensitive match only. Every other string, null included, is returned
			// unchanged.
			if (MaValeur == "Non Numérique")
			{
				return "NAN";
			};
			return MaValeur;
		}

		public static XElement CreerCelluleXML(string Valeur)
		{
			XElement oCel = new XElement(ss+"Cell");
			XElement oDat = null;
			
			oDat = new XElement(ss+"Data", Valeur, new XAttribute(ss+"Type", CelluleChaine));
			oCel.Add(oDat);
			return oCel;
		}

		public static XElement CreerCelluleXML(double Valeur, int Precision = -1)
		{
			XElement oCel = new XElement(ss+"Cell");
			XElement oDat = null;
			// -1 skips rounding. Any other value must be 0 to 15 or Math.Round throws. Rounding is
			// half to even, so 2.5 at 0 digits gives 2.
			if (Precision != -1)
			{
				Valeur = Math.Round(Valeur, Precision);
			}
			// LINQ to XML writes the double culture-invariantly, always with a dot as the decimal
			// separator.
			oDat = new XElement(ss + "Data", Valeur, new XAttribute(ss + "Type", CelluleNombre));
			oCel.Add(oDat);
			return oCel;
		}

		public static XElement CreerCelluleXML(int Valeur)
		{
			XElement oCel = new XElement(ss+"Cell");
			XElement oDat = null;

			oDat = new XElement(ss + "Data", Convert.ToDouble(Valeur), new XAttribute(ss + "Type", CelluleNombre));
			oCel.Add(oDat);
			return oCel;
		}

		public static void InitialiserTableauXML(ref XElement classeurs, string sNomOnglet)
		{
			// Replaces the caller's workbook and discards any earlier one. Rows then go into the
			// empty Table.
			classeurs = new XElement(ss+"Workbook",
			   new XAttribute(XNamespace.Xmlns + "ss", sEspaceDeNom));
			XElement feuille = new XElement(ss + "Worksheet", 
				new XAttribute(ss + "Name", sNomOnglet));
			feuille.Add(new XElement(ss+"Table"));
			classeurs.Add(feuille);
		}
	}
}
