#region References
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Composition;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Xml.Serialization;

using RentaRo;

using COMETH.Extensions.Interfaces_Extension.Enums.Generateur;

using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Extensions.PlugOut;
using Enums = RE2020.Extensions.Enums;
#endregion

namespace RE2020.Entree.Gen
{
	/// <summary>
	/// Classe BRAROTO_Appoint_Thermodynamique_ECS_Data
	/// Classe contenant les données d'entrée des appoints thermodynamiques ECS
	/// </summary>
	[Export(typeof(IData_Source_Ballon_Appoint_Extension))]
	[XmlRoot("BRAROTO_Appoint_Thermodynamique_ECS")]
	public class BRAROTO_Appoint_Thermodynamique_ECS_Data : Data_Object_Base, IData_Source_Ballon_Appoint_Extension
	{
		~BRAROTO_Appoint_Thermodynamique_ECS_Data()
		{
		}

		#region Properties
		/// <summary>
		/// Services assurés par le générateur
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title = "Services assurés par le générateur", Value = "0", Min = "4")]
		public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
		{
			// Always ECS_FROID, whatever the other inputs. It is get-only and XmlIgnore, so it is
			// neither read from nor written to XML.
			get { return RT_Types_Fonctionnements_Generateur.ECS_FROID ; }
		}
				
		/// <summary>
		/// Nombre de générateurs identiques
		/// </summary>
		[RentaRo_Property(Title = "Nombre de générateurs identiques", Value = "1", Min = "1")]
		public int Rdim { get; set; }
	

		/// <summary>
		/// Indice de priorité en Ecs
		/// </summary>
		[RentaRo_Property(Title = "Indice de priorité en Ecs", Value = "1", Min = "1")]
		public int Idpriorite_Ecs { get; set; }
		
		#region Link
		/// <summary>
		/// Identifiant de la source amont
		/// </summary>
		[RentaRo_Link(Title = "Identifiant de la source amont", Link = "projet/generation/source_amont")]
		public int Id_Source_Amont { get; set; }
		#endregion

		/// <summary>
		/// Présence et type de gestion de la résistance électrique d'appoint (3ème générateur)
		/// </summary>
		[RentaRo_Property(Title = "Présence et type de gestion de la résistance électrique d'appoint (3ème générateur)", Value = "0", Min = "0", Max = "2")]
		public E_Presence_Resistance_Electrique Is_Resistance_Elec { get; set; }

		/// <summary>
		/// Puissance nominale de la résistance électrique d'appoint
		/// </summary>
		[RentaRo_Property(Title = "Puissance nominale de la résistance électrique d'appoint", Value = "0", Unit = "W", Min = "0")]
		public double P_nom_Resistance_Elec { get; set; }

		/// <summary>
		/// Ratio du f_aux de la résistance électrique sur le f_aux de l'appoint thermodynamique
		/// </summary>
		[RentaRo_Property(Title = "Ratio du f_aux de la résistance électrique sur le f_aux de l'appoint thermodynamique", Value = "0.5", Min = "0", Max = "1")]
		public double Rat_faux { get; set; }

		/// <summary>
		/// Type de générateur thermodynamique
		/// </summary>
		[RentaRo_Property(Title = "Type de générateur thermodynamique", Value = "1", Min = "1", Max = "6")]
		public E_Systeme_Thermodynamique_Double_Service Sys_Thermo { get; set; }

		#region Performance pleine charge
		/// <summary>
		/// Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Ecs
		/// </summary>
		[RentaRo_Group("Performances à pleine charge")]
		[RentaRo_Property(Title = "Statut des données concernant l'existance des valeurs de performance certifiées ou mesurées en Ecs", Value = "1")]
		public E_Existe_Valeur_Certifiee Statut_Donnee_Ecs { get; set; }

		/// <summary>
		/// Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs
		/// </summary>
		[RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs", Value = "1")]
		public E_Temperatures_Aval_Air_Eau_Ecs Theta_Aval_Air_Eau_Ecs { get; set; }

		/// <summary>
		/// Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs
		/// </summary>
		[RentaRo_Property(Title = "Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs", Value = "1")]
		public E_Temperatures_Amont_Air_Eau_Ecs Theta_Amont_Air_Eau_Ecs { get; set; }

		/// <summary>
		/// Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs
		/// </summary>
		[RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs", Value = "1")]
		public E_Temperatures_Aval_Air_Eau_Ecs Theta_Aval_Air_Extrait_Eau_Ecs { get; set; }

		/// <summary>
		/// Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs
		/// </summary>
		[RentaRo_Property(Title = "Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs", Value = "1")]
		public E_Temperatures_Amont_Air_Extrait_Eau_Ecs Theta_Amont_Air_Extrait_Eau_Ecs { get; set; }

		/// <summary>
		/// Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs
		/// </summary>
		[RentaRo_Property(Title = "Valeurs des températures aval pour la machine air/eau en fonctionnement d'Ecs", Value = "1")]
		public E_Temperatures_Aval_Air_Eau_Ecs Theta_Aval_Air_Ambiant_Eau_Ecs { get; set; }

		/// <summary>
		/// Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs
		/// </summary>
		[RentaRo_Property(Title = "Valeurs des températures amont pour la machine air /eau en fonctionnement d'Ecs", Value = "1")]
		public E_Temperatures_Amont_Air_Ambiant_Eau_Ecs Theta_Amont_Air_Ambiant_Eau_Ecs { get; set; }

		/// <summary>
		/// Valeurs des températures aval pour la machine eau de nappe/eau  en fonctionnement d'Ecs
		/// </summary>
		[RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
		public E_Temperatures_Aval_Eau_De_Nappe_Eau_Ecs Theta_Aval_Eau_De_Nappe_Eau_Ecs { get; set; }

		/// <summary>
		/// Valeurs des températures amont pour la machine eau de nappe/eau  en fonctionnement d'Ecs
		/// </summary>
		[RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau de nappe/eau  en fonctionnement d'Ecs", Value = "1")]
		public E_Temperatures_Amont_Eau_De_Nappe_Eau_Ecs Theta_Amont_Eau_De_Nappe_Eau_Ecs { get; set; }

		/// <summary>
		/// Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement Ecs
		/// </summary>
		[RentaRo_Property(Title = "Valeurs des températures aval pour la machine eau glycolée/eau en fonctionnement Ecs", Value = "1")]
		public E_Temperatures_Aval_Eau_Glycolee_Eau_Ecs Theta_Aval_Eau_Glycolee_Eau_Ecs { get; set; }

		/// <summary>
		/// Valeurs des températures amont pour la machine eau glycolé/eau en fonctionnement Ecs
		/// </summary>
		[RentaRo_Property(Title = "Valeurs des températures amont pour la machine eau glycolé/eau en fonctionnement Ecs", Value = "1")]
		public E_Temperatures_Amont_Eau_Glycolee_Eau_Ecs Theta_Amont_Eau_Glycolee_Eau_Ecs { get; set; }

		/// <summary>
		/// Valeurs des températures aval
		/// </summary>
		[RentaRo_Property(Title = "Valeurs des températures aval", Value = "1")]
		public E_Temperatures_Aval_Sol_Eau_Ecs Theta_Aval_Sol_Eau_Ecs { get; set; }

		/// <summary>
		/// Valeurs des températures amont
		/// </summary>
		[RentaRo_Property(Title = "Valeurs des températures amont", Value = "1")]
		public E_Temperatures_Amont_Sol_Eau_Ecs Theta_Amont_Sol_Eau_Ecs { get; set; }

		/// <summary>
		/// Matrice des performances (COP ou EER) en ECS
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title = "Matrice des performances (COP ou EER) en ECS", Value = "0", Min = "0")]
		[RentaRo_Matrix(IsColored = true)]
		public double[,] Performance_Ecs { get; set; }
		/// <summary>
		/// XmlSerializer cannot write a double[,], so the matrix itself is XmlIgnore and this
		/// string is stored under the matrix's own element name. It is hidden from property grids
		/// and editors so that only Performance_Ecs is edited. Performance_Ecs must be non-null
		/// when the object is written, because the converter reads its bounds.
		/// </summary>
		[XmlElement(nameof(Performance_Ecs))]
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string Performance_DTO_Ecs // Propriété de transition
		{
			// Gives a single line with rows joined by ';' and cells by spaces, e.g. {{1,2},{3,4}}
			// becomes "1 2 ;3 4".
			get { return ConvertDouble2DArrayToString(Performance_Ecs); }
			// Replaces the whole matrix on read; a ragged row is padded with zeros (see
			// ConvertStringToDouble2DArray).
			set { Performance_Ecs = ConvertStringToDouble2DArray(value); }
		}

		/// <summary>
		/// Matrice des puissances absorbées à pleine charge en Ecs
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title = "Matrice des puissances absorbées à pleine charge en Ecs", Value = "0", Unit="kW", Min = "0")]
		[RentaRo_Matrix(IsColored = true)]
		public double[,] Pabs_Ecs { get; set; }
		[XmlElement(nameof(Pabs_Ecs))]
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string Pabs_DTO_Ecs // Propriété de transition
		{
			get { return ConvertDouble2DArrayToString(Pabs_Ecs); }
			set { Pabs_Ecs = ConvertStringToDouble2DArray(value); }
		}

		/// <summary>
		/// Matrice des indiateurs de certification (1) ou de justification (2) en ecs.
		/// </summary>
		[XmlIgnore]
		[RentaRo_Property(Title = "Matrice des indiateurs de certification (1) ou de justification (2) en ecs.", Value = "0", Min = "0", Max = "2")]
		[RentaRo_Matrix(IsColored = true)]
		public double[,] COR_Ecs { get; set; }
		[XmlElement(nameof(COR_Ecs))]
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string COR_DTO_Ecs // Propriété de transition
		{
			get { return ConvertDouble2DArrayToString(COR_Ecs); }
			set { COR_Ecs = ConvertStringToDouble2DArray(value); }
		}

		/// <summary>
		/// Statut de la valeur pivot en Ecs, 1: valeur déclarée, 2: valeur par défaut
		/// </summary>
		[RentaRo_Property(Title = "Statut de la valeur pivot en Ecs, 1: valeur déclarée, 2: valeur par défaut", Value = "1")]
		public E_Valeur_Declaree_Defaut Statut_Val_Pivot_Ecs { get; set; }

		/// <summary>
		/// Valeur pivot déclarée de la performance (COP ou EER) en ecs  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée
		/// </summary>
		[RentaRo_Property(Title = "Valeur pivot déclarée de la performance (COP ou EER) en ecs  des machines lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0", Min = "0")]
		public double Val_Cop_Ecs { get; set; }

		/// <summary>
		/// Valeur pivot déclarée de la puissance absorbée des machines en ecs lorsqu’il n’y a pas de performance certifiée ou justifiée
		/// </summary>
		[RentaRo_Property(Title = "Valeur pivot déclarée de la puissance absorbée des machines en ecs lorsqu’il n’y a pas de performance certifiée ou justifiée", Value = "0",Unit="kW", Min = "0")]
		public double Val_Pabs_Ecs{ get; set; }

		#endregion

		#region Limite de température
		/// <summary>
		/// Arrêt de la machine dû aux limites des températures des sources en ecs
		/// </summary>
		[RentaRo_Group("Températures limites de fonctionnement")]
		[RentaRo_Property(Title = "Arrêt de la machine dû aux limites des températures des sources en ecs", Value = "1")]
		public E_Lim_T Lim_Theta_Ecs { get; set; }

		/// <summary>
		/// Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Ecs 
		/// </summary>
		[RentaRo_Property(Title = "Température maximale aval au delà de laquelle la machine ne peut plus fonctionner en Ecs", Value = "0",Unit="°C", Min = "0")]
		public double Theta_Max_Av_Ecs { get; set; }

		/// <summary>
		/// Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs
		/// </summary>
		[RentaRo_Property(Title = "Température minimale amont en-dessous de laquelle la machine ne peut plus fonctionner en Ecs", Value = "0",Unit="°C")]
		public double Theta_Min_Am_Ecs { get; set; }
		#endregion

		#region Fonctionnement charge réelle
		/// <summary>
		/// Statut de la définition des performances à charge partielle
		/// </summary>
		[RentaRo_Group("Fonctionnement à charge réelle")]
		[RentaRo_Property(Title = "Statut de la définition des performances à charge partielle", Value = "1")]
		public E_Valeur_Declaree_Defaut Statut_Fonct_Part { get; set; }

		/// <summary>
		/// Type de fonctionnement du compresseur
		/// </summary>
		[RentaRo_Property(Title = "Type de fonctionnement du compresseur", Value = "1")]
		public E_Fonctionnement_Compresseur Fonctionnement_Compresseur { get; set; }

		/// <summary>
		/// Statut des valeurs utilisées pour paramétrer le fonctionnement continu
		/// </summary>
		[RentaRo_Property(Title = "Statut des valeurs utilisées pour paramétrer le fonctionnement continu", Value = "1")]
		public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu { get; set; }

		/// <summary>
		/// Taux minimal de charge en fonctionnement continu
		/// </summary>
		[RentaRo_Property(Title = "Taux minimal de charge en fonctionnement continu", Value = "0", Min = "0", Max = "1")]
		public double LRcontmin { get; set; }

		/// <summary>
		/// Correction performance en fonction de la charge à LRcontmin
		/// </summary>
		[RentaRo_Property(Title = "Correction performance en fonction de la charge à LRcontmin", Value = "0", Min = "0", Max = "2")]
		public double CCP_LRcontmin { get; set; }

		/// <summary>
		/// Statut du paramètre Taux (part de la puissance électrique de veille dans la puissance électrique totale)
		/// </summary>
		[RentaRo_Property(Title = "Statut du paramètre Taux (part de la puissance électrique de veille dans la puissance électrique totale)", Value = "0")]
		public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux { get; set; }

		/// <summary>
		/// Part de la puissance électrique de veille sur la puissance électrique totale
		/// </summary>
		[RentaRo_Property(Title = "Part de la puissance électrique de veille sur la puissance électrique totale", Value = "0", Min = "0", Max = "1")]
		public double Taux { get; set; }
		#endregion

		#region Sauvegarde Progressive pour Modification id_parent
		/// <summary>
		/// Identifiants
		/// </summary>
		[XmlIgnore]
		public int Id_Parent_Production_Stockage { get; set; }
		#endregion

		#region Interface extension
		/// <summary>
		/// Identifiant du réseau caractérisant le milieu aval
		/// </summary>
		public E_Id_Fluide Id_Fl_Aval
		{
			// Always ambient air on the outlet side, whatever Sys_Thermo holds. Get-only, so
			// XmlSerializer skips it.
			get { return E_Id_Fluide.AIR_AMBIANT; }
		}

		/// <summary>
		/// Identifiant du réseau caractérisant le milieu amont
		/// </summary>
		public RT_Id_Fl_Amont Id_Fl_Amont
		{
			get
			{
				// PAC_Pompe, CETHT and AUTRE_ST draw on ambient air, Geocooling and CAPTAGE on
				// CAPTAGE, and ST_Autre on EAU. Any other value, including one outside the enum,
				// falls through to TRANSFERT, so a new enum member must be added here.
				if (Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.PAC_Pompe)     { return RT_Id_Fl_Amont.AIR_AMBIANT; }
				else if (Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.Geocooling){ return RT_Id_Fl_Amont.CAPTAGE; }
				else if (Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.CETHT)     { return RT_Id_Fl_Amont.AIR_AMBIANT; }
				else if (Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.AUTRE_ST)  { return RT_Id_Fl_Amont.AIR_AMBIANT; }
				else if (Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.ST_Autre)  { return RT_Id_Fl_Amont.EAU; }
				else if (Sys_Thermo == E_Systeme_Thermodynamique_Double_Service.CAPTAGE)   { return RT_Id_Fl_Amont.CAPTAGE; }
				else                                                                       { return RT_Id_Fl_Amont.TRANSFERT; }
			}
		}

		/// <summary>
		/// Valeurs de températures aval pour le calcul des performances
		/// </summary>
		public double[] Val_Temp_Aval { get; set; }
		#endregion

		#region Region méthodes
		//Region méthodes
		#region Méthodes de base
		protected string ConvertDoubleArrayToString(double[] anArray)
		{
			StringBuilder output = new StringBuilder();
			for (int i = 0; i < anArray.Length; i++)
			{
				output.Append(anArray[i].ToString(CultureInfo.InvariantCulture) + " ");
			}
			// Needs at least one element, since the final removal assumes a trailing space was
			// written.
			output = output.Remove(output.Length - 1, 1); // Supprime le dernier caractère espace
			return output.ToString();
		}
		protected double[] ConvertStringToDoubleArray(string anArray)
		{
			// RemoveEmptyEntries lets doubled or trailing spaces pass without creating extra zero
			// entries. An empty string yields an empty array.
			string[] split = anArray.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);

			double[] output = new double[split.Length];
			int i = 0;
			foreach (string nb in split)
			{
				// A comma is taken as the decimal mark, so "1,5" and "1.5" both read as 1.5,
				// whatever the machine culture. A non-numeric token throws FormatException.
				output[i] = Double.Parse(nb.Trim().Replace(",", "."), CultureInfo.InvariantCulture);
				i++;
			}
			return output;
		}

		protected double[,] ConvertStringToDouble2DArray(string anArray)
		{
			// No RemoveEmptyEntries on ';': every segment becomes a row, even an empty one. "1
			// 2;;3" gives three rows, the middle one all zeros, and a trailing ';' adds a zero
			// row.
			string[] line = anArray.Split(new char[] { ';' });
			List<string[]> array = new List<string[]>();
			foreach (string s in line) array.Add(s.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
			// Split always returns at least one segment, so Max never sees an empty list. Rows
			// shorter than the longest keep zeros: "1 2;3" gives {{1,2},{3,0}}.
			int lColumnMax = array.Select(column => column.Count()).Max();
			double[,] output = new double[line.Count(), lColumnMax];

			int i = 0;
			foreach (string[] aColumn in array)
			{
				int j = 0;
				foreach (string nb in aColumn)
				{
					// Trim strips tabs or line breaks that the space-only split leaves on a token.
					output[i, j] = Double.Parse(nb.Trim().Replace(",", "."), CultureInfo.InvariantCulture);
					j++;
				}
				i++;
			}
			return output;
		}
		protected string ConvertDouble2DArrayToString(double[,] anArray)
		{
			StringBuilder output = new StringBuilder();
			for (int line = 0; line <= anArray.GetUpperBound(0); line++)
			{
				for (int column = 0; column <= anArray.GetUpperBound(1); column++)
				{
					output.Append(anArray[line, column].ToString(CultureInfo.InvariantCulture) + " ");
				}
				output.Append(";");
			}
			// Strips the " ;" written after the last row only. Inner rows keep their space before
			// ';', which the parser discards. At least one row is needed for the removal to stay
			// in range.
			output = output.Remove(output.Length - 2, 2); // Supprime les deux derniers caractères (espace puis ;)
			return output.ToString();
		}
		/// <summary>
		/// Float counterpart of ConvertStringToDouble2DArray, with the same ';' rows, space cells,
		/// comma handling and zero padding.
		/// </summary>
		protected float[,] ConvertStringToFloat2DArray(string anArray)
		{
			string[] line = anArray.Split(new char[] { ';' });
			List<string[]> array = new List<string[]>();
			foreach (string s in line) array.Add(s.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
			int lColumnMax = array.Select(column => column.Count()).Max();
			float[,] output = new float[line.Count(), lColumnMax];

			int i = 0;
			foreach (string[] aColumn in array)
			{
				int j = 0;
				foreach (string nb in aColumn)
				{
					output[i, j] = float.Parse(nb.Trim().Replace(",", "."), CultureInfo.InvariantCulture);
					j++;
				}
				i++;
			}
			return output;
		}
		/// <summary>
		/// Float counterpart of ConvertDouble2DArrayToString. It needs at least one row.
		/// </summary>
		protected string ConvertFloat2DArrayToString(float[,] anArray)
		{
			StringBuilder output = new StringBuilder();
			for (int line = 0; line <= anArray.GetUpperBound(0); line++)
			{
				for (int column = 0; column <= anArray.GetUpperBound(1); column++)
				{
					output.Append(anArray[line, column].ToString(CultureInfo.InvariantCulture) + " ");
				}
				output.Append(";");
			}
			output = output.Remove(output.Length - 2, 2); // Supprime les deux derniers caractères (espace puis ;)
			return output.ToString();
		}
		protected string ConvertIntArrayToString(int[] anArray)
		{
			StringBuilder output = new StringBuilder();
			for (int i = 0; i < anArray.Length; i++)
			{
				output.Append(anArray[i].ToString(CultureInfo.InvariantCulture) + " ");
			}
			output = output.Remove(output.Length - 1, 1); // Supprime le dernier caractère espace
			return output.ToString();
		}
		protected int[] ConvertStringToIntArray(string anArray)
		{
			string[] split = anArray.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);

			int[] output = new int[split.Length];
			int i = 0;
			foreach (string nb in split)
			{
				// Integers only: there is no comma replacement, so a token such as 1.5 or 1,5 does
				// not parse.
				output[i] = Int32.Parse(nb.Trim(), CultureInfo.InvariantCulture);
				i++;
			}
			return output;
		}
		protected int[,] ConvertStringToInt2DArray(string anArray)
		{
			string[] line = anArray.Split(new char[] { ';' });
			List<string[]> array = new List<string[]>();
			foreach (string s in line) array.Add(s.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
			// Same row and padding rules as ConvertStringToDouble2DArray.
			int lColumnMax = array.Select(column => column.Length).Max();
			int[,] output = new int[line.Length, lColumnMax];

			int i = 0;
			foreach (string[] aColumn in array)
			{
				int j = 0;
				foreach (string nb in aColumn)
				{
					output[i, j] = Int32.Parse(nb.Trim(), CultureInfo.InvariantCulture);
					j++;
				}
				i++;
			}
			return output;
		}
		protected string ConvertInt2DArrayToString(int[,] anArray)
		{
			StringBuilder output = new StringBuilder();
			for (int line = 0; line <= anArray.GetUpperBound(0); line++)
			{
				for (int column = 0; column <= anArray.GetUpperBound(1); column++)
				{
					output.Append(anArray[line, column].ToString(CultureInfo.InvariantCulture) + " ");
				}
				output.Append(";");
			}
			output = output.Remove(output.Length - 2, 2); // Supprime les deux derniers caractères (espace puis ;)
			return output.ToString();
		}
		#endregion

		#endregion

		/// <summary>
		/// Température maximale de l'appoint possible
		/// </summary>
		public double Theta_max_av_IGen
		{
			get
			{
				// Cap is 100 °C. The user limit can only lower it, never raise it. With the limit
				// active, Theta_Max_Av_Ecs = 65 gives 65 and 120 gives 100. A left-at-default 0
				// gives 0. With Theta_S_Av_Non_Lim_Ecs, the result is always 100 whatever
				// Theta_Max_Av_Ecs holds.
				double lRes = 100d;
				if (Lim_Theta_Ecs != E_Lim_T.Theta_S_Av_Non_Lim_Ecs) lRes = Math.Min(lRes, Theta_Max_Av_Ecs);

				return lRes;
			}
		}
		#endregion
	}
}
