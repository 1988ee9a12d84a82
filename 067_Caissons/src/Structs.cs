/*
 * Plain data records for a caisson selection: an anti-frost coil, a thermodynamic coil with an
 * optional extra outdoor unit and its accessories, and a calculated result record. Almost
 * everything is a public field with no validation, so callers fill and read them directly. The few
 * methods derive values from those fields: a cubic pressure-loss curve, a split test, a choice
 * between left and right codes, and display strings.
 */
using System.Collections.Generic;

namespace Caissons
{
	
		/// <summary>
		/// Fields only. Power is kept as text while the diameter is an integer.
		/// </summary>
		public class BatterieAntiGivre
		{
			public string puissance;
			public int diametre;
			public string code;
			public bool monophase;
		}
		/// <summary>
		/// Technical and outdoor-unit data are stored as strings, and performance figures as
		/// doubles. Whether the coil counts as split depends only on nomUE.
		/// </summary>
		public class BatterieThermo
		{
			//Description technique
			public string nom;
			public string photo;
			public string type;
			public string Poids;
			public string dwg;
			public string H;
			public string L;
			public string P;
			public string codeD;
			public string codeG;
			public string codeMes;

			//Description UE Frigo supplementaire
			public string nomUE;	//nom de l'UE
			public string codeUE;
			public string alim;     //alimentation 5m
			public string Codeliaison5m;
			public string DiametreLiquide;
			public string DiametreGaz;
			public string DiametreEvac;
			public string LongMin;
			public string LongMax;
			public string DeniveleMax;
			public string ChargeAdd;
			public string COP;
			public string EER;
			public string PminiCalo;
			public string Pminisensible;
			public string pAbsNomCalo;
			public string pAbsNomFrigo;

			//Performances
			public double pdcA;
			/// <summary>
			/// pdcA to pdcD are the coefficients of the cubic that calculPdc evaluates, from the X³
			/// term down to the constant.
			/// </summary>
			public double pdcB;
			public double pdcC;
			public double pdcD;
			public double pdc;
			public double pdcEte;
			public double puissanceCalo;	//puissance calorifique utilisée par le caisson (hiver) (mode split)
			public double puissanceCaloAbs; //puissance calorifique absorbée (eau tempérée) (mode split)
			public double puissanceSensible;//puissance frigorifique utilisée par le caisson	(mode split)
			public double puissanceMiniCalo;
			public double puissanceMiniSensible;
			public double debitMini;
			public double debitMaxi;
			//Liste des accessoires en option
			public List<AccessoireBatterie> accessoires = new List<AccessoireBatterie>();

			/// <summary>
			/// The bracketed unit name is added whenever nomUE is non-null, even when it is empty.
			/// With nom "A" and nomUE "", the result is "A []", although isSplit returns false for
			/// the same object.
			/// </summary>
			public override string ToString()
			{
				if (nomUE!=null)
					return nom+" ["+nomUE+"]";
				else
					return nom;
			}

			/// <summary>
			/// Calcul de la perte de charge en fonction du débit volume
			/// </summary>
			/// <param name="X"> Débit Volume</param>
			/// <returns>Perte de charge en pa</returns>
			public double calculPdc(double X)
			{
				// The polynomial is evaluated as written, with no clamp or check on X. For
				// example, with pdcA=0, pdcB=0.0001, pdcC=0, pdcD=5 and X=1000, the result is
				// 0.0001×1,000,000 + 5 = 105.
				return pdcA*X*X*X+pdcB*X*X+pdcC*X+pdcD;
			}

			public bool isSplit()
			{
				// The null test comes first, so Length is never read on null. An empty name counts
				// as not split.
				if (nomUE!=null&&nomUE.Length>0)
					return true;
				else
					return false;
			}

			public string getCode(string modele)
			{
				// modele must not be null, or IndexOf throws. "VG" or "HG" anywhere in the string
				// selects codeG. For example, "XVG12" gives codeG and "XVD12" gives codeD.
				int pos1=modele.IndexOf("VG");
				int pos2=modele.IndexOf("HG");
				if (pos1>=0||pos2>=0)
					return codeG;
				else
					return codeD;
			}
		}	
		/// <summary>
		/// ToString formats the accessory as "code - intitule".
		/// </summary>
		public class AccessoireBatterie
		{
			public string intitule;
			public string code;
			public bool hasToiture;

			public override string ToString()
			{
				return code+" - "+intitule;
			}
		}
		/// <summary>
		/// Holds the computed flows, pressures, powers and codes for one result. The lists start
		/// empty and are filled by callers.
		/// </summary>
		public class CaissonResultat
		{
			public string cctp;
			public string lien;
			public string bart;
			public string NRJ;
			public string cdep;
			public bool monozoneDIP;
			public bool monozoneCO2;
			public bool multizone;
			public double vb0min;
			public double vb0max;
			public double vb1min;
			public double vb1max;
			public double vb2min;
			public double vb2max;
			public double debitBaseExtraction;
			public double pressionBaseExtraction;
			public double pressionBaseCalculee;
			public double debitPointeExtraction;
			public double pressionPointeExtraction;
			public double pressionPointeCalculee;
			public double debitBaseSoufflage;
			public double pressionBaseSoufflage;
			public double debitPointeSoufflage;
			public double pressionPointeSoufflage;
			public double puissanceBase;
			public double puissancePointe;
			public double puissanceMoy;
			public double QvSou;//Débit soufflage
			public double QvRep;//Débit reprise
			public double vitesseRotationX;
			public double vitesseRotationI;
			public double puissanceBaseInsufflation;	//Puissance puits soufflage
			public double puissancePointeInsufflation;	//Puissance puits soufflage
			public string moteur;
			//Code optim
			public string code1V;
			//Code 2V (EC)
			public string code2V1;
			public string code2V2;
			//Code MES
			public string codeMES;
			//Code MES eco collectif
			public string codeMESCollectif;
			//Ratio puissance - debit
			public double ratioPuissanceDebit;
			//mode double flux
			public bool isDoubleFlux;
			//MonoDIP
			public List<string> extraMonozoneDIP = new List<string>();
			//MonoCO2
			public List<string> extraMonozoneCO2 = new List<string>();
			//MultiZone
			public List<string> extraMultizone = new List<string>();
			/// <summary>
			/// Order matters here: ToString shows only the first entry's nom.
			/// </summary>
			public List<Declinaison> declinaisons = new List<Declinaison>();
			public List<string> inclus = new List<string>();

			//Données pour le txv
			public List<double> airNeufX= new List<double>();
			public List<double> airNeufY= new List<double>();
			public List<double> airRejetX= new List<double>();
			public List<double> airRejetY= new List<double>();

			/// <summary>
			/// Leaves numbers at 0, strings at null and booleans at false. The lists still start
			/// empty through their field initializers.
			/// </summary>
			public CaissonResultat()
			{

			}


			/// <summary>
			/// Copies the flow, pressure and power arguments. Every other field keeps its default
			/// or initializer, and isDoubleFlux is set to false explicitly.
			/// </summary>
			public CaissonResultat(string cctp,double debitBaseExtraction, double pressionBaseExtraction, double debitPointeExtraction, double pressionPointeExtraction, double debitBaseSoufflage, double pressionBaseSoufflage, double debitPointeSoufflage, double pressionPointeSoufflage, double puissanceBase, double puissancePointe, double puissanceMoy)
			{
				this.cctp=cctp;
				this.debitBaseExtraction=debitBaseExtraction;
				this.pressionBaseExtraction=pressionBaseExtraction;
				this.debitPointeExtraction=debitPointeExtraction;
				this.pressionPointeExtraction=pressionPointeExtraction;
				this.debitBaseSoufflage=debitBaseSoufflage;
				this.pressionBaseSoufflage=pressionBaseSoufflage;
				this.debitPointeSoufflage=debitPointeSoufflage;
				this.pressionPointeSoufflage=pressionPointeSoufflage;
				this.puissanceBase=puissanceBase;
				this.puissancePointe=puissancePointe;
				this.puissanceMoy=puissanceMoy;
				isDoubleFlux=false;
			}

			public override string ToString()
			{
				// With no declinaisons the result is "?". Otherwise it is the first entry's nom.
				if (declinaisons.Count==0)
					return "?";
				else
					return declinaisons[0].nom;
			}
		}
}
