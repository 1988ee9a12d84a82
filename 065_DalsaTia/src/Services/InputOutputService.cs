/*
 * Converts between the input text file, the Etude model and the output XML file.
 * LireDonneesEntrees parses a semicolon-separated file: the first non-empty line holds the study
 * settings and each later line one logement type, and most malformed input yields null.
 * EcrireDonneesSorties takes the study's computed caisson, splits its powers into extraction and
 * insufflation, and for Tertiaire scales them by logement quantities. It then hands everything to
 * CreeXml, which fills a fixed template by position and writes it to disk. ConvertDoubleFormat
 * gives most written numbers a comma as the decimal separator.
 */
using DalsaTia.Models;
using DalsaTia.Models.Data;
using SoltaRix;
using System;
using System.Collections.Generic;
using System.Linq;

namespace DalsaTia.Services;
public class InputOutputService
{
    /// <summary>
    /// Lecture des données contenues dans le fichier txt tohd
    /// </summary>
    /// <param name="filepath">chemin complet du fichier</param>
    /// <returns>l'étude lue, null en cas d'erreur à la lecture</returns>
    public Etude LireDonneesEntrees(string filepath)
    {
        // These defaults remain when the header does not set them, e.g. etancheite 3 maps to
        // Defaut and crbBnr stays 1.
        List<Logement> logements = new List<Models.Data.Logement>();
        bool bT3Optimise = false;

        string typeVentilation = "AUTO";
        int typeEtancheite = 3;
        string typeFlux = "";
        int nbNiveaux = 1;
        int nbColonnes = 0;
        int pressionExtraction = 0;
        Models.Data.TypeFlux type = Models.Data.TypeFlux.SimpleFlux;
        double qMin = 0, qMax = 0, qvRep = 0, qMinIns = 0, qMaxIns = 0;
        int pressionInsufflation = 0;
        double crbBnr = 1;

        char[] delim = { ';' };
        // Only non-empty lines are counted, so blank lines neither stop parsing nor change which
        // line is the header.
        int ligne = 0;
        logements.Clear();
        using (System.IO.StreamReader sr = new System.IO.StreamReader(filepath))
        {
            while (!sr.EndOfStream)
            {
                string chaine = sr.ReadLine();
                if (!string.IsNullOrEmpty(chaine))
                {
                    string[] value = chaine.Split(delim);
                    if (ligne == 0)
                    {
                        // A header needs at least 7 fields; fewer returns null.
                        if (value.Length <= 6) { return null; }

                        // Spaces are removed and letters uppercased so the value can later be
                        // compared with the Regle names.
                        typeVentilation = value[0].Replace(" ", "").ToUpper();
                        typeEtancheite = Convert.ToInt32(value[1]);
                        typeFlux = value[2];
                        // The first character of the flux code selects the layout. Anything but
                        // '3' reads niveaux, colonnes and pressure; '3' or an empty code reads
                        // extraction and insufflation flows and pressures.
                        if (typeFlux.Length > 0 && typeFlux[0] != '3')
                        {
                            nbNiveaux = Convert.ToInt16(value[3]);
                            nbColonnes = Convert.ToInt16(value[4]);
                            pressionExtraction = Convert.ToInt16(value[5]);
                            // A second character of '2' marks insufflation; otherwise simple flux
                            // stays.
                            if (typeFlux.Length > 1 && typeFlux[1] == '2')
                            {
                                type = Models.Data.TypeFlux.Insufflation;
                            }

                            // QvRepAuto
                            if (value.Length >= 10)
                            {
                                // Field 9, when present, is the T3 optimisation flag, and any
                                // non-zero value sets it.
                                bT3Optimise = Convert.ToInt16(value[9]) != 0;
                            }
                        }
                        else
                        {
                            // Base flows equal maximum flows in this layout, because only one
                            // value is given per direction.
                            qMax = Convert.ToInt32(value[3]);
                            qMin = qMax;
                            pressionExtraction = Convert.ToInt32(value[4]);
                            qMaxIns = Convert.ToInt32(value[5]);
                            qMinIns = qMaxIns;
                            pressionInsufflation = Convert.ToInt32(value[6]);
                            if (typeFlux.Length > 1 && typeFlux[1] == '2')
                            {
                                type = Models.Data.TypeFlux.Insufflation;
                            }

                            // This layout needs at least 10 fields, and this is checked only after
                            // the earlier fields have been read.
                            if (value.Length < 10) { return null; }

                            try
                            {
                                if (value.Length >= 11)
                                {
                                    crbBnr = Convert.ToDouble(value[10]);
                                }
                            }
                            catch (Exception)
                            {
                                return null;
                            }
                        }
                    }
                    else
                    {
                        // Each logement line needs at least 6 fields: type, then the counts of
                        // bathroom-WC, bathroom, WC and salle d'eau, then the quantity.
                        if (value.Length <= 5) { return null; }
                        try
                        {
                            var logement = new Logement();
                            string typeHabitation = value[0].ToUpper();
                            // Any type containing OPT is treated as T3.
                            if (typeHabitation.Contains("OPT"))
                            {
                                typeHabitation = "T3";
                            }
                            // Casting to nullable lets FirstOrDefault return null when nothing
                            // matches, which then falls back to T1, e.g. "t4" gives T4 and "XYZ"
                            // gives T1.
                            logement.TypeLogement = Enum.GetValues(typeof(TypeLogement))
                                .OfType<TypeLogement?>()
                                .FirstOrDefault(x => x.ToString().ToUpper() == typeHabitation).GetValueOrDefault(TypeLogement.T1);

                            logement.NbSalleDeBainWc = Convert.ToInt16(value[1]);
                            logement.NbSalleDeBain = Convert.ToInt16(value[2]);
                            logement.NbWc = Convert.ToInt16(value[3]);
                            logement.NbSalleEau = Convert.ToInt16(value[4]);
                            logement.Quantite = Convert.ToInt16(value[5]);
                            // Every parsed logement is marked collectif.
                            logement.TypeAquacosy = TypeAquacosy.Collectif;
                            logements.Add(logement);
                        }
                        catch (Exception)
                        {
                            // A count that cannot be converted aborts the whole read with null.
                            return null;
                        }
                    }

                    ligne++;
                }
            }

            sr.Close();
        }

        Etude etude = new Etude();
        // First throws InvalidOperationException when the ventilation text matches no Regle name,
        // so an unknown type raises an exception instead of returning null.
        etude.Regle = Enum.GetValues(typeof(Regle))
            .OfType<Regle>().First(x => x.ToString().ToUpper() == typeVentilation);

        switch (typeEtancheite)
        {
            case 0:
                etude.TypeEtancheite = TypeEtancheite.ClasseA;
                break;
            case 1:
                etude.TypeEtancheite = TypeEtancheite.ClasseB;
                break;
            case 2:
                etude.TypeEtancheite = TypeEtancheite.ClasseC;
                break;
            default:
                etude.TypeEtancheite = TypeEtancheite.Defaut;
                break;
        }
        etude.Aquacosy = false;

        // The first digit of the flux code is cast straight to Domaine, e.g. "3" gives the Domaine
        // whose value is 3.
        etude.Domaine = (Domaine)Convert.ToInt32(typeFlux[0].ToString());

        etude.TypeFlux = type;
        etude.Logements = logements;
        etude.NbColonnes = nbColonnes;
        etude.NbNiveaux = nbNiveaux;
        etude.CrbBnr = crbBnr;

        etude.Debits.QMax = qMax;
        etude.Debits.QMin = qMin;
        etude.Debits.QMaxIns = qMaxIns;
        etude.Debits.QMinIns = qMinIns;
        etude.Debits.PressionExtraction = pressionExtraction;
        etude.Debits.PressionInsufflation = pressionInsufflation;
        etude.Debits.QvRep = qvRep;
        etude.T3Optimise = bT3Optimise;

        return etude;
    }

    /// <summary>
    /// Ecriture des données en sortie
    /// </summary>
    /// <param name="etude">les données de la simu</param>
    /// <param name="filepath">le chemin complet du fichier</param>
    public bool EcrireDonneesSorties(Etude etude, string filepath)
    {
        // Without a computed caisson nothing is written and false is returned.
        if (etude.Caisson == null) { return false; }
        double puissanceBaseX, puissancePointeX, puissanceBaseI, puissancePointeI;
        // The caisson's powers are totals; extraction is what remains after removing the
        // insufflation share.
        puissanceBaseX = etude.Caisson.PuissanceBase - etude.Caisson.PuissanceBaseInsufflation;
        puissancePointeX = etude.Caisson.PuissancePointe - etude.Caisson.PuissancePointeInsufflation;
        puissanceBaseI = etude.Caisson.PuissanceBaseInsufflation;
        puissancePointeI = etude.Caisson.PuissancePointeInsufflation;

        double rendementX = -1.0;

        double puissanceBaseXs = 0;
        double puissanceBaseIs = 0;

        // Simple flux has no insufflation, so those powers become -1 before they reach the XML.
        if (etude.TypeFlux == TypeFlux.SimpleFlux)
        {
            puissanceBaseI = -1;
            puissancePointeI = -1;
            rendementX = -1;
        }
        double qvSouf = etude.Caisson.QvSou;
        string nomCaisson;
        // Names containing HYGROGENIUS get a fixed label. Other names are prefixed, and a non-zero
        // pressure is appended, e.g. 150 adds " 150 Pa".
        if (etude.Caisson.Nom.Contains("HYGROGENIUS"))
        {
            nomCaisson = "Aerovia HYGROGENIUS FLEX";
        }
        else
        {
            if (etude.Debits.PressionExtraction == 0)
            {
                nomCaisson =
                    $"Aerovia {etude.Caisson.Nom}";
            }
            else
            {
                nomCaisson =
                    $"Aerovia {etude.Caisson.Nom} {etude.Debits.PressionExtraction} Pa";
            }
        }

        bool bTertiaire = etude.Domaine == Domaine.Tertiaire;

        double qvRep = etude.Caisson.QvRep;
        double qvRepHT = qvRep;
        double qMax = etude.Debits.QMax;
        double qMin = etude.Debits.QMin;
        string typeCDep = etude.Caisson.CdepCaisson;

        // Tertiaire multiplies the per-logement powers and flow by each logement's Quantite and
        // sums them, e.g. base power 40 with quantities 3 and 2 gives 200. puissanceBaseIs
        // collects the pointe extraction total, which then becomes puissancePointeX.
        if (bTertiaire)
        {
            qvRep = 0;

            foreach (var log in etude.Logements)
            {
                puissanceBaseXs += puissanceBaseX * log.Quantite;
                puissanceBaseIs += puissancePointeX * log.Quantite;
                qvRep += qvRepHT * log.Quantite;
            }
            puissanceBaseX = puissanceBaseXs;
            puissancePointeX = puissanceBaseIs;
        }

        // QMin and QMax go in as base and pointe extraction flows. Caisson.Nom is passed as the
        // internal name and the built label as the external one.
        this.CreeXml(filepath,
            etude.Regle,
            etude.TypeFlux,
            etude.Caisson.Nom,
            nomCaisson,
            etude.T3Optimise,
            qMin,
            qMax,
            qvRep,
            etude.Debits.QMinIns,
            etude.Debits.QMaxIns,
            qvSouf,
            puissanceBaseX,
            puissancePointeX,
            puissanceBaseI,
            puissancePointeI,
            rendementX,
            etude.Domaine,
            etude.Caisson.Smea,
            typeCDep
            );
        return true;
    }

    /// <summary>
    /// Convert double constant sign to french
    /// </summary>
    /// <param name="d">value to convert</param>
    /// <param name="decimalDigit">number of decimals</param>
    /// <returns>string with the correct format</returns>
    private string ConvertDoubleFormat(double d, int decimalDigit = 1)
    {
        System.Globalization.NumberFormatInfo cultureFr =
            new System.Globalization.CultureInfo("fr-FR", false).NumberFormat;
        // Without this, values such as 12345 would be written with a space between digit groups.
        cultureFr.NumberGroupSeparator = string.Empty;
        return d.ToString("N" + decimalDigit.ToString(), cultureFr);
    }

    /// <summary>
    /// Ecriture du fichier xml à destination du dymosim
    /// </summary>
    private void CreeXml(string filename,
                                 Regle typeVentilation,
                                 TypeFlux typeFlux,
                                 string nomCaisson,
                                 string nomCaissonExt,
                                 bool bT3Optimise,
                                 double debitBaseX,
                                 double debitPointeX,
                                 double QvRep,
                                 double debitBaseI,
                                 double debitPointeI,
                                 double QvSouf,
                                 double puissanceBaseX,
                                 double puissancePointeX,
                                 double puissanceBaseI,
                                 double puissancePointeI,
                                 double rendementX,
                                 Domaine domaine,
                                 double smea,
                                 string typeCDep)
    {
        // The passed internal name is replaced by a fixed string, which fills the Projet Name slot
        // {19}; nomCaissonExt fills the CTA Name slot {20}.
        nomCaisson = "Aerovia";

        // Both string.Format calls below fill the placeholders by position, so argument order must
        // match the indices. The template must hold no other braces, which string.Format would
        // reject.
        string enteteXml = "<?xml version=\"1.0\" encoding=\"utf-8\"?>\n" +
            "<Projet>\n" +
            "  <Name>{19}</Name>\n" +
            "  <Comment>{30}</Comment>\n" +
            "  <Lien>http://www.aerovia.example/</Lien>\n" +
            "  <Description_CTA>\n" +
            "    <Index>1</Index>\n" +
            "    <Name>{20}</Name>\n" +
            "    <Usage>1</Usage>\n" +
            "    <Type_Systeme>{0}</Type_Systeme>\n" +
            "    <Type_SystHygro>{1}</Type_SystHygro>\n" +
            "    <Type_Ventilation_Mecanique>{2}</Type_Ventilation_Mecanique>\n" +
            "    <Niveau_Pression>0</Niveau_Pression>\n" +
            "    <Type_Echangeur>{26}</Type_Echangeur>\n" +
            "    <Type_Echangeur_Detaille>{27}</Type_Echangeur_Detaille>\n" +
            "    <Certificat_Efficacite_Echangeur>{28}</Certificat_Efficacite_Echangeur>\n" +
            "    <Epsilon>{3}</Epsilon>\n" +
            "    <UA>-1</UA>\n" +
            "    <Is_ByPass>{29}</Is_ByPass>\n" +
            "    <T_ext_bp_hiver>{4}</T_ext_bp_hiver>\n" +
            "    <T_int_bp_hiver>{5}</T_int_bp_hiver>\n" +
            "    <T_ext_bp_ete>{6}</T_ext_bp_ete>\n" +
            "    <T_int_bp_ete>{7}</T_int_bp_ete>\n" +
            "    <Pvent_base_souf>{8}</Pvent_base_souf>\n" +
            "    <Pvent_pointe_souf>{9}</Pvent_pointe_souf>\n" +
            "    <Pvent_base_rep>{10}</Pvent_base_rep>\n" +
            "    <Pvent_pointe_rep>{11}</Pvent_pointe_rep>\n" +
            "    <Pvent_souf_occ>{21}</Pvent_souf_occ>\n" +
            "    <Pvent_souf_inocc>-1</Pvent_souf_inocc>\n" +
            "    <Pvent_rep_occ>{22}</Pvent_rep_occ>\n" +
            "    <Pvent_rep_inocc>-1</Pvent_rep_inocc>\n" +
            "    <P_elec_ech>0</P_elec_ech>\n" +
            "    <Optimise>{12}</Optimise>\n" +
            "    <Cdep_type>{13}</Cdep_type>\n" +
            "    <Cdep_val>{14}</Cdep_val>\n" +
            "    <smea>{25}</smea>\n" +
            "    <Q_base_rep>{15}</Q_base_rep>\n" +
            "    <Q_pointe_rep>{16}</Q_pointe_rep>\n" +
            "    <Q_base_souf>{17}</Q_base_souf>\n" +
            "    <Q_pointe_souf>{18}</Q_pointe_souf>\n" +
            "    <Q_occ_rep>{23}</Q_occ_rep>\n" +
            "    <Q_inocc_rep>0</Q_inocc_rep>\n" +
            "    <Q_occ_souf>{24}</Q_occ_souf>\n" +
            "    <Q_inocc_souf>0</Q_inocc_souf>\n" +
            "    <Type_Regul_Res>1</Type_Regul_Res>\n" +
            "    <Cdep_2018>{31}</Cdep_2018>\n" +
            "  </Description_CTA>\n" +
            "</Projet>\n";

        string sTypeVent = string.Empty;
        string sHygro = "";

        string typeCaisson;
        // VMC writes system type 1 and keeps the given flows. Every other rule writes type 2, sets
        // both extraction flows to QvRep, fills the Comment slot and writes a hygro subtype of 2
        // for HygroB and 1 otherwise.
        if (typeVentilation == Regle.VMC)
        {
            typeCaisson = "1"; // DF sinon 2  Si VMD il faut une ligne souf et une ligne reprise
        }
        else
        {
            typeCaisson = "2";

            debitPointeX = debitBaseX = QvRep;
            sHygro = "Système de ventilation mécanique hygroréglable AEROVIA sous avis technique 14.5/17-2279";

            switch (typeVentilation)
            {
                case Regle.HygroA:
                    sTypeVent = "1";
                    break;
                case Regle.HygroB:
                    sTypeVent = "2";
                    break;
                default:
                    sTypeVent = "1";
                    break;
            }
        }

        string sOptimise = bT3Optimise ? "1" : "0";

        // -1 is written into every slot this method does not otherwise fill.
        string sType = "-1";
        string ae3Projet = "-1";
        string ssutVentil = "-1";
        string alimElec = "-1";
        string puissanceL3 = "-1";
        string puissanceL2 = "-1";
        string debbasel2 = "-1";
        string debl2 = "-1";

        // These two values land in the Cdep_type and Cdep_val slots {13} and {14}.
        string  typeEchangeur = "3"; //2 si G6
        string echangeurEteHiverEfficacite = "1"; //1.1 si G6

        // G6 gives 2 and 1.1, a Tertiaire simple-flux VMC gives 2 and 1, and everything else gives
        // 3 and 1.
        if (domaine == Domaine.G6)
        {
            typeEchangeur = "2";
            echangeurEteHiverEfficacite = "1.1";
        }
        else if (domaine == Domaine.Tertiaire && typeFlux == TypeFlux.SimpleFlux && typeVentilation == Regle.VMC)
        {
            typeEchangeur = "2"; //2 si G6
        }

        string file = string.Empty;

        if (typeFlux == TypeFlux.SimpleFlux)
        {
            // For G6, the extraction power goes to {22} and the flows to {23} and {24}, with debl2
            // taking debitBaseI. The base and pointe slots then get -1.
            if (domaine == Domaine.G6)
            {
                puissanceL3 = ConvertDoubleFormat(puissanceBaseX); //doit reseta -1
                puissanceBaseX = -1;

                puissancePointeX = -1;

                debbasel2 = ConvertDoubleFormat(debitBaseX);
                debl2 = ConvertDoubleFormat(debitBaseI);
                debitBaseX = -1;

                debitPointeX = -1;
            }

            // Simple flux writes 0 as the mechanical ventilation type and -1 for efficiency,
            // bypass temperatures, insufflation powers, insufflation flows and slots {26} to {29}.
            file = string.Format(enteteXml,
                typeCaisson,
                sTypeVent,
                0,
                -1,
                -1,
                -1,
                -1,
                -1,
                -1,
                -1,
                ConvertDoubleFormat(puissanceBaseX),
                ConvertDoubleFormat(puissancePointeX),
                sOptimise,
                typeEchangeur,
                echangeurEteHiverEfficacite,
                ConvertDoubleFormat(debitBaseX),
                ConvertDoubleFormat(debitPointeX),
                -1,
                -1,
                nomCaisson,
                nomCaissonExt,
                puissanceL2,
                puissanceL3,
                debbasel2,
                debl2,
                ConvertDoubleFormat(smea),
                sType,
                ae3Projet,
                ssutVentil,
                alimElec,
                sHygro,
                typeCDep);
        }
        else
        {
            // These four values fill {26} to {29], in this order.
            string bypass = "0";
            string alimElecSouf = "-1";
            string certificatEchangeur = "0";

            string epsilon = "1";
            // rendementX is forced to -1 whatever the caller passed.
            rendementX = -1;

            // G6 puts the extraction power in {22}, the insufflation power in {21} and the flows
            // in {23} and {24}. It then sets every base and pointe value, and smea, to -1.
            if (domaine == Domaine.G6)
            {
                puissanceL3 = ConvertDoubleFormat(puissanceBaseX);
                puissanceL2 = ConvertDoubleFormat(puissanceBaseI);

                debbasel2 = ConvertDoubleFormat(debitBaseX);
                debl2 = ConvertDoubleFormat(debitBaseI);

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

            // Tertiaire splits the extraction power evenly between both directions, e.g. 300
            // becomes 150 each, and takes the insufflation flows from the caisson's QvSou.
            if (domaine == Domaine.Tertiaire)
            {
                debitBaseI = QvSouf;
                debitPointeI = QvSouf;

                puissanceBaseX /= 2;
                puissanceBaseI = puissanceBaseX;

                puissancePointeX /= 2;
                puissancePointeI = puissancePointeX;

                smea = -1;

                // A VMC insufflation unit whose external name lacks "HR HY" copies the extraction
                // flows into insufflation instead.
                if (typeVentilation == Regle.VMC && typeFlux == TypeFlux.Insufflation
                    && !nomCaissonExt.Contains("HR HY"))
                {
                    debitBaseI = debitBaseX;
                    debitPointeI = debitPointeX;
                }
            }

            // Double flux writes 1 as the ventilation type and fixed values 20, 19, 12 and 24 in
            // the four bypass temperature slots. Insufflation powers go to {8} and {9}, extraction
            // powers to {10} and {11}.
            file = string.Format(enteteXml,
                typeCaisson,
                sTypeVent,
                1,
                ConvertDoubleFormat(rendementX),
                20,
                19,
                12,
                24,
                ConvertDoubleFormat(puissanceBaseI),
                ConvertDoubleFormat(puissancePointeI),
                ConvertDoubleFormat(puissanceBaseX),
                ConvertDoubleFormat(puissancePointeX),
                sOptimise,
                typeEchangeur,
                echangeurEteHiverEfficacite,
                ConvertDoubleFormat(debitBaseX),
                ConvertDoubleFormat(debitPointeX),
                ConvertDoubleFormat(debitBaseI),
                ConvertDoubleFormat(debitPointeI),
                nomCaisson,
                nomCaissonExt,
                puissanceL2,
                puissanceL3,
                debbasel2,
                debl2,
                ConvertDoubleFormat(smea),
                bypass,
                alimElecSouf,
                certificatEchangeur,
                epsilon,
                sHygro,
                typeCDep);

        }

        // StreamWriter replaces any existing file and writes UTF-8, which matches the encoding
        // declared in the template.
        using (System.IO.StreamWriter sw = new System.IO.StreamWriter(filename))
        {
            sw.Write(file);
            sw.Close();
        }
    }
}
