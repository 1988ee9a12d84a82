/*
 * Produces a project description in XML for a regulatory energy calculation, writes it to a file
 * and returns the same text. creeXml fills a fixed template with string.Format under the invariant
 * culture, so decimals use a point. It chooses between two argument sets: single flow when
 * typeFlux is 0, otherwise dual flow, where calculRendementDF supplies the exchanger efficiency.
 * That method derives a product code from the range name and returns a built-in figure for named
 * models, otherwise running the matching ListeSolution calculation. Tertiary and bMi flags move
 * values or replace them with -1 before formatting.
 */
using System;
using System.Globalization;
using System.IO;
using RekPlus;

namespace Caissons
{
    public class ExportRT
    {

        public static string creeXml(string filename, string typeVentilation, int typeFlux, string nomCaisson, string nomCaissonExt,bool bT3Optimise,
                                double debitBaseX, double debitPointeX, double QvRep,
                                double debitBaseI, double debitPointeI, double QvSouf,
                                double puissanceBaseX, double puissancePointeX,
                                double puissanceBaseI, double puissancePointeI,
                                double rendementX, double temperatureExterieure, bool bTertiaire,bool bMi,bool bCollectif,double smea,int nbSanitaires,string typeCDep)
        {

            // The original range name is kept for the efficiency lookup, while nomCaisson is
            // replaced by a fixed brand name that fills Name.
            string nomGamme = nomCaisson;
            nomCaisson = "Nordair";

            // Placeholders run from {0} to {31}, and both Format calls pass exactly 32 arguments.
            // Adding a placeholder needs an argument in each call, and any literal brace added
            // here must be doubled.
            string sortie = @"<?xml version=""1.0"" encoding=""utf-8""?>
<Projet>
  <Name>{19}</Name>
  <Comment>{30}</Comment>
  <Lien>http://www.nordair.example/</Lien>
  <Description_CTA>
    <Index>1</Index>
    <Name>{20}</Name>
    <Usage>1</Usage>
    <Type_Systeme>{0}</Type_Systeme>
    <Type_SystHygro>{1}</Type_SystHygro>
    <Type_Ventilation_Mecanique>{2}</Type_Ventilation_Mecanique>
    <Niveau_Pression>0</Niveau_Pression>
    <Type_Echangeur>{26}</Type_Echangeur>
    <Type_Echangeur_Detaille>{27}</Type_Echangeur_Detaille>
    <Certificat_Efficacite_Echangeur>{28}</Certificat_Efficacite_Echangeur>
    <Epsilon>{3}</Epsilon>
    <UA>-1</UA>
    <Is_ByPass>{29}</Is_ByPass>
    <T_ext_bp_hiver>{4}</T_ext_bp_hiver>
    <T_int_bp_hiver>{5}</T_int_bp_hiver>
    <T_ext_bp_ete>{6}</T_ext_bp_ete>
    <T_int_bp_ete>{7}</T_int_bp_ete>
    <Pvent_base_souf>{8}</Pvent_base_souf>
    <Pvent_pointe_souf>{9}</Pvent_pointe_souf>
    <Pvent_base_rep>{10}</Pvent_base_rep>
    <Pvent_pointe_rep>{11}</Pvent_pointe_rep>
    <Pvent_souf_occ>{21}</Pvent_souf_occ>
    <Pvent_souf_inocc>-1</Pvent_souf_inocc>
    <Pvent_rep_occ>{22}</Pvent_rep_occ>
    <Pvent_rep_inocc>-1</Pvent_rep_inocc>
    <P_elec_ech>0</P_elec_ech>
    <Optimise>{12}</Optimise>
    <Cdep_type>{13}</Cdep_type>
    <Cdep_val>{14}</Cdep_val>
    <smea>{25}</smea>
    <Q_base_rep>{15}</Q_base_rep>
    <Q_pointe_rep>{16}</Q_pointe_rep>
    <Q_base_souf>{17}</Q_base_souf>
    <Q_pointe_souf>{18}</Q_pointe_souf>
    <Q_occ_rep>{23}</Q_occ_rep>
    <Q_inocc_rep>0</Q_inocc_rep>
    <Q_occ_souf>{24}</Q_occ_souf>
    <Q_inocc_souf>0</Q_inocc_souf>
    <Type_Regul_Res>1</Type_Regul_Res>
    <Cdep_2018>{31}</Cdep_2018>
  </Description_CTA>
</Projet>
";
            // Spaces are removed and the text upper-cased, so Hygro B matches HYGROB.
            typeVentilation = typeVentilation.Replace(" ", "").ToUpper();

            string typeCalcul = "";
            string typeSystemeHygro = string.Empty;
            string nomProduit = "";
            // AUTO gives calculation type 1. Any other value gives type 2, forces extraction base
            // and peak flows to QvRep and sets the product text used for Comment.
            switch (typeVentilation)
            {
                case "AUTO":
                    typeCalcul = "1";
                    break;
                default:
                    typeCalcul = "2";
                    debitPointeX = debitBaseX = QvRep;
                    nomProduit = "Système de ventilation mécanique hygroréglable NORDAIR sous avis technique 14.5/17-2279";
                    switch (typeVentilation)
                    {
                        case "HYGROA":
                            typeSystemeHygro = "1";
                            break;
                        case "HYGROB":
                            typeSystemeHygro = "2";
                            break;
                        case "HYGROGAZ":
                            typeSystemeHygro = "3";
                            break;
                        // An unrecognised hygro type falls back to code 1, the same as HYGROA.
                        default:
                            typeSystemeHygro = "1";
                            break;
                    }
                    break;
            }
            string optimise = "";
            if (bT3Optimise)
                optimise = "1";
            else
                optimise = "0";

            string typeEchangeur = "-1";
            string typeEchangeurDetaille = "-1";
            string certificatEchangeur = "-1";
            string byPass = "-1";

            // B12 and B10 fill Cdep_type and Cdep_val: 3 and 1 normally, 2 and 1.1 when tertiary.
            string B12 = "3";
            string B10 = "1";

            if (bTertiaire)
            {
                B12 = "2";
                B10 = "1.1";
            }

            string puissanceBaseXK = "-1";
            string puissancePointeXK = "-1";

            string QvPVK = "-1";
            string QvSouK = "-1";

            if (typeFlux == 0)
            {
                // Tertiary single flow moves base extraction power and both base flows into the
                // occupied-period fields as invariant strings, and blanks extraction base and peak
                // powers and flows to -1.
                if (bTertiaire)
                {
                    puissanceBaseXK = puissanceBaseX.ToString(CultureInfo.InvariantCulture);
                    puissanceBaseX = -1;
                    puissancePointeX = -1;

                    QvPVK = debitBaseX.ToString(CultureInfo.InvariantCulture);
                    QvSouK = debitBaseI.ToString(CultureInfo.InvariantCulture);
                    debitBaseX = -1;
                    debitPointeX = -1;
                }

                // Single flow writes 0 for the mechanical ventilation type and -1 for the
                // efficiency, bypass temperatures, supply powers and supply flows.
                sortie = string.Format(CultureInfo.InvariantCulture, sortie, typeCalcul, typeSystemeHygro, 0, -1, -1, -1, -1, -1, -1, -1,
                        puissanceBaseX, puissancePointeX,
                        optimise, B12, B10,
                        debitBaseX, debitPointeX, -1, -1, nomCaisson, nomCaissonExt,
                        puissancePointeXK, puissanceBaseXK,
                        QvPVK, QvSouK, smea, typeEchangeur, typeEchangeurDetaille, certificatEchangeur, byPass, nomProduit, typeCDep);
                if (bMi)
                {
                    puissanceBaseX = puissanceBaseX / 2;
                    puissanceBaseI = puissanceBaseI / 2;
                    smea = -1;
                }
            }
            else
            {
                // Dual flow declares an exchanger with bypass; the certificate flag starts at 0
                // and calculRendementDF may set it to 1.
                typeEchangeur = "0";
                typeEchangeurDetaille = "-1";
                certificatEchangeur = "0";
                byPass = "1";
                // The outdoor temperature is truncated to an int, so -7.8 becomes -7. The
                // rendementX argument is replaced by the computed efficiency, which is -1 when
                // none is found.
                rendementX = calculRendementDF((int)temperatureExterieure, nomGamme, debitBaseX, debitBaseI, nbSanitaires, ref certificatEchangeur);
                // Tertiary dual flow keeps base powers and flows only as occupied-period strings,
                // and blanks every base and peak number and smea to -1.
                if (bTertiaire)
                {
                    puissanceBaseXK = puissanceBaseX.ToString(CultureInfo.InvariantCulture);
                    puissancePointeXK = puissanceBaseI.ToString(CultureInfo.InvariantCulture);
                    QvPVK = debitBaseX.ToString(CultureInfo.InvariantCulture);
                    QvSouK = debitBaseI.ToString(CultureInfo.InvariantCulture);
                    debitBaseX = -1;
                    debitPointeX = -1;
                    debitBaseI = -1;
                    debitPointeI = -1;
                    puissanceBaseX = -1;
                    puissanceBaseI = -1;
                    puissancePointeX = -1;
                    puissancePointeI = -1;
                    smea = -1;

                }

                // bMi sets supply flows to QvSouf and halves the extraction powers, copying them
                // to supply: puissanceBaseX 60 becomes 30 and puissanceBaseI becomes 30.
                if (bMi)
                {
                    debitBaseI = QvSouf;
                    debitPointeI = QvSouf;
                    puissanceBaseX = puissanceBaseX/2;
                    puissanceBaseI = puissanceBaseX;
                    puissancePointeX = puissancePointeX/2;
                    puissancePointeI = puissancePointeX;
                    smea = -1;
                    // AUTO dual flow, except models whose extended name contains HR HY, replaces
                    // the QvSouf values with the extraction flows.
                    if (typeVentilation == "AUTO" && typeFlux == 1 && !nomCaissonExt.Contains("HR HY"))
                    {
                        debitBaseI = debitBaseX;
                        debitPointeI = debitPointeX;
                    }
                }

                // Dual flow passes 1 as the mechanical ventilation type, the efficiency as
                // Epsilon, and fixed winter and summer bypass temperatures.
                sortie = string.Format(CultureInfo.InvariantCulture, sortie, typeCalcul, typeSystemeHygro, 1, rendementX, 20, 19, 12, 24,
                                    puissanceBaseI, puissancePointeI,
                                    puissanceBaseX, puissancePointeX,
                                    optimise, B12, B10,
                                    debitBaseX, debitPointeX, debitBaseI, debitPointeI,
                                    nomCaisson, nomCaissonExt,puissancePointeXK, puissanceBaseXK,
                                     QvPVK, QvSouK, smea, typeEchangeur, typeEchangeurDetaille, certificatEchangeur, byPass, nomProduit, typeCDep);
            }


            try
            {
                // Write the string to a file.
                StreamWriter file = new StreamWriter(filename);
                file.Write(sortie);
                file.Close();
            }
            catch (Exception)
            {
                // Errors are rethrown unchanged, so a write failure reaches the caller and nothing
                // is returned.
                throw;
            }
            return sortie;
        }

        /// <summary>
        /// Returns the exchanger efficiency for a range name: a fixed value for named models, else
        /// the wet supply efficiency computed by the ListeSolution entry whose nom equals the
        /// derived code, else -1. It also resets the certificate flag to 0 and sets it to 1 only
        /// for OPTIMOCOSY with more than five sanitaires.
        /// </summary>
        public static double calculRendementDF(int temperatureExterieure, string nomCaisson, double debitBaseX, double debitBaseI, int nbSanitaires,ref string Certificat_Efficacite_Echangeur)
        {
            Certificat_Efficacite_Echangeur="0";
            string codePRS = string.Empty;

            nomCaisson = nomCaisson.ToUpper();
            // Prefix rules build the code in order, with later matches overwriting earlier ones:
            // DUOTECH 300 gives 300, DUOFLEX 300 gives F300, and DUOTECH XP 500 gives XP500.
            if (nomCaisson.Length >= 7 && nomCaisson.Substring(0, 7) == "DUOTECH")
            {
                codePRS = nomCaisson.Substring(7).Replace(" ", "");
            }
            if (nomCaisson.Length >= 7 && nomCaisson.Substring(0, 7) == "DUOFLEX")
            {
                codePRS = "F" + nomCaisson.Substring(7).Replace(" ", "");
            }
            if (nomCaisson.Length >= 10 && nomCaisson.Substring(0, 10) == "DUOTECH XP")
            {
                codePRS = "XP" + nomCaisson.Substring(10).Replace(" ", "");
            }
            // ROTATECH-H 80 first matches the ROTATECH rule as RV-H80, then the ROTATECH-H rule
            // replaces that with RH80. ROTATECH 80 gives R80 and ROTATECH 300 gives RV300.
            if (nomCaisson.Length >= 8 && nomCaisson.Substring(0, 8) == "ROTATECH")
            {
                string Rotatech = nomCaisson.Substring(8).Replace(" ", "");
                switch (Rotatech)
                {
                    case "62":
                    case "80":
                    case "113":
                    case "164":
                    case "226":
                        codePRS = "R" + Rotatech;
                        break;
                    default:
                        codePRS = "RV" + Rotatech;
                        break;
                }
            }
            if (nomCaisson.Length >= 10 && nomCaisson.Substring(0, 10) == "ROTATECH-H")
            {
                codePRS = "RH" + nomCaisson.Substring(10).Replace(" ", "");
            }
            // Named models return a constant before any lookup; the comparison uses the full
            // upper-cased name.
            switch (nomCaisson)
            {
                case "DUOCOSY HR":                            return 89;
                case "DUOCOSY HR HY":                          return 90;
                case "OPTIMOCOSY":
                    {
                        // Six or more sanitaires set the flag; five keep it at 0.
                        if (nbSanitaires > 5)
                        {
                            Certificat_Efficacite_Echangeur = "1";
                        }
                        return 91;
                    }

                case "OPTIMOCOSY HR PLUS":
                case "OPTIMOCOSY HR ACCESS":                 return 91;

                case "PRIMOCOSY":                            return 65;
                case "PRIMOCOSY SRI":                        return 65;

                case "PRIMOCOSY HR BP":
                case "PRIMOCOSY HR BP SRI":                       return 90;
                case "PRIMOCOSY HR":                             return 92;
                case "PRIMOCOSY HR SRI":                         return 92;
                case "PRIMOCOSY HR HY":                          return 92;

                case "DUOCOSYHRECO":                          return 90;

                case "DF ROTO-V350":                          return 80;

                default:
                    // Only names without a constant reach this remapping, so DUOTECH 550 looks up
                    // 600 and DUOTECH 950 looks up 1000.
                    switch (codePRS)
                    {
                        case "550":
                            codePRS = "600";
                            break;
                        case "950":
                            codePRS = "1000";
                            break;
                    }
                    break;
            }

            // A linear search uses the first entry with a matching nom; an unknown or empty code
            // leaves sol null.
            ListeSolution soluce = new ListeSolution();
            Solution sol = null;
            foreach (Solution sol1 in soluce)
            {
                if(sol1.nom == codePRS)
                {
                    sol = sol1;
                    break;
                }
            }

            double intSoufflage = 28;
            double intExterieur = 23;
            double intsouffle = 30;
            double intRejet = 30;
            if (sol != null)
            {
                Recuperator recup = null;
                // The supply base flow is passed before the extraction base flow; a null result
                // gives -1.
                Recuperator output1 = sol.Calcul(temperatureExterieure, 21, 90, 50, intSoufflage, intExterieur, intsouffle, intRejet, debitBaseI, debitBaseX, ref recup);
                if (output1 != null)
                {
                    return output1.exchangeEfficiencyWet_supply;
                }
                return -1;
            }
            return -1;
        }



    }
}
