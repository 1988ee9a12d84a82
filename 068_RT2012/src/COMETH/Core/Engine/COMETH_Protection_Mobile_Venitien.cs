// Brought from 046_RE2020 (Source_Venitien.cs): the simulator classes 068 calls stand only there; namespace RE2020.Core.Engine -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
namespace COMETH
{
            //Venitien
            public class COMETH_Protection_Mobile_Venitien : COMETH_Objet, I_COMETH_Protection_Mobile
            {
                /// <summary>
                /// Solar factor tables read by Calcul_Facteur_Solaire_Transmission_Lumineuse. The
                /// row comes from getRow, which has 13 rows for alpha from 90 down to -90 in
                /// 15-degree steps. m_Sw_Dir holds three columns per Gam value, found by
                /// getColumn(…, 0), while m_Sw_Dif and m_Sw_Ref are read only at columns 0 to 2.
                /// </summary>
                double[,] m_Sw_Dir;
                double[,] m_Sw_Dif;
                double[,] m_Sw_Ref;

                /// <summary>
                /// Light transmission tables: m_Tl_Dir holds two columns per Gam value, found by
                /// getColumn(…, 1), and m_Tl_Ref is read at columns 0 and 1. m_Tl_Dif has no column
                /// and is indexed by the getRow row alone.
                /// </summary>
                double[,] m_Tl_Dir;
                double[] m_Tl_Dif;
                double[,] m_Tl_Ref;

                int m_Id_Protection;

                /// <summary>
                /// Orientation index passed to the constructor; it selects this protection's Gam
                /// value in EnvironnementProcheDuProjet.Hs_Cor_Baie.
                /// </summary>
                int m_Id_Ori;

                /// <summary>
                /// Scalar results written only by Calcul_Facteur_Solaire_Transmission_Lumineuse;
                /// until it runs, the getters return 0, the default for a double field.
                /// </summary>
                double m_Sw1_Dir;
                double m_Sw2_Dir;
                double m_Sw3_Dir;

                double m_Sw1_Dif;
                double m_Sw2_Dif;
                double m_Sw3_Dif;

                double m_Sw1_Ref;
                double m_Sw2_Ref;
                double m_Sw3_Ref;

                double m_Tli_Dir;
                double m_Tlid_Dir;

                double m_Tld_Dif;

                double m_Tli_Ref;
                double m_Tlid_Ref;

                double m_Tli2;
                double m_Tlid2;

                /// <summary>
                /// Takes the tables from the input through Copy and keeps aId_Ori for the later
                /// Hs_Cor_Baie lookup; no factor is computed here.
                /// </summary>
                public COMETH_Protection_Mobile_Venitien(NORBEMEX_First_Protection_Mobile_Venitien aPM, int aId_Ori)
                {
                    Copy(aPM);

                    m_Id_Ori = aId_Ori;
                }

                public double[,] Sw_Dir { get { return m_Sw_Dir; } }
                public double[,] Sw_Dif { get { return m_Sw_Dif; } }
                public double[,] Sw_Ref { get { return m_Sw_Ref; } }

                public double[,] Tl_Dir { get { return m_Tl_Dir; } }
                public double[] Tl_Dif { get { return m_Tl_Dif; } }
                public double[,] Tl_Ref { get { return m_Tl_Ref; } }

                public int Id_Protection { get { return m_Id_Protection; } }

                public double Sw1_Dir { get { return m_Sw1_Dir; } }
                public double Sw2_Dir { get { return m_Sw2_Dir; } }
                public double Sw3_Dir { get { return m_Sw3_Dir; } }

                public double Sw1_Dif { get { return m_Sw1_Dif; } }
                public double Sw2_Dif { get { return m_Sw2_Dif; } }
                public double Sw3_Dif { get { return m_Sw3_Dif; } }

                public double Sw1_Ref { get { return m_Sw1_Ref; } }
                public double Sw2_Ref { get { return m_Sw2_Ref; } }
                public double Sw3_Ref { get { return m_Sw3_Ref; } }

                public double Tli_Dir { get { return m_Tli_Dir; } }
                public double Tlid_Dir { get { return m_Tlid_Dir; } }

                public double Tld_Dif { get { return m_Tld_Dif; } }

                public double Tli_Ref { get { return m_Tli_Ref; } }
                public double Tlid_Ref { get { return m_Tlid_Ref; } }

                public double Tli2 { get { return m_Tli2; } }
                public double Tlid2 { get { return m_Tlid2; } }

                /// <summary>
                /// Fills only the tables and Id_Protection; the scalar factors stay as they were
                /// until Calcul_Facteur_Solaire_Transmission_Lumineuse is called.
                /// </summary>
                public void Copy(NORBEMEX_First_Protection_Mobile_Venitien aPM)
                {
                    m_Sw_Dif = aPM.Sw_Dif;
                    m_Sw_Dir = aPM.Sw_Dir;
                    m_Sw_Ref = aPM.Sw_Ref;

                    m_Id_Protection = aPM.Id_Protection;

                    m_Tl_Dif = aPM.Tl_Dif;
                    m_Tl_Dir = aPM.Tl_Dir;
                    m_Tl_Ref = aPM.Tl_Ref;
                }

                /// <summary>
                /// Picks one row from aAlpha_Sv and, for the direct values only, a column from this
                /// orientation's Gam value, then reads every table at that row; with the default
                /// aAlpha_Sv of 0 the row is 6.
                /// </summary>
                public void Calcul_Facteur_Solaire_Transmission_Lumineuse(double aAlpha_Sv = 0)
                {
                    // Gam_Sv must equal exactly one of 0, 15, 30, 45, 60 or 75, because getColumn
                    // compares with ==; any other value yields -1 and the first table read below
                    // throws IndexOutOfRangeException.
                    double Gam_Sv = EnvironnementProcheDuProjet.Hs_Cor_Baie[m_Id_Ori];
                    int idGam_Sv = getColumn(Gam_Sv, 0);
                    int idGam_Sv2 = getColumn(Gam_Sv, 1);

                    // The prefix increments walk the three adjacent columns of one Gam group: for
                    // Gam_Sv = 30, idGam_Sv starts at 6, so Sw1, Sw2 and Sw3 come from columns 6,
                    // 7 and 8.
                    m_Sw1_Dir = m_Sw_Dir[getRow(aAlpha_Sv), idGam_Sv];
                    m_Sw2_Dir = m_Sw_Dir[getRow(aAlpha_Sv), ++idGam_Sv];
                    m_Sw3_Dir = m_Sw_Dir[getRow(aAlpha_Sv), ++idGam_Sv];

                    // Same walk over the two-column groups: for Gam_Sv = 30, idGam_Sv2 starts at
                    // 4, so Tli_Dir comes from column 4 and Tlid_Dir from column 5.
                    m_Tli_Dir = m_Tl_Dir[getRow(aAlpha_Sv), idGam_Sv2];
                    m_Tlid_Dir = m_Tl_Dir[getRow(aAlpha_Sv), ++idGam_Sv2];

                    // Diffuse and reflected values do not depend on Gam_Sv: they use fixed
                    // columns, and only the alpha row changes.
                    m_Sw1_Dif = m_Sw_Dif[getRow(aAlpha_Sv), 0];
                    m_Sw2_Dif = m_Sw_Dif[getRow(aAlpha_Sv), 1];
                    m_Sw3_Dif = m_Sw_Dif[getRow(aAlpha_Sv), 2];

                    m_Tld_Dif = m_Tl_Dif[getRow(aAlpha_Sv)];

                    m_Sw1_Ref = m_Sw_Ref[getRow(aAlpha_Sv), 0];
                    m_Sw2_Ref = m_Sw_Ref[getRow(aAlpha_Sv), 1];
                    m_Sw3_Ref = m_Sw_Ref[getRow(aAlpha_Sv), 2];

                    m_Tli_Ref = m_Tl_Ref[getRow(aAlpha_Sv), 0];
                    m_Tlid_Ref = m_Tl_Ref[getRow(aAlpha_Sv), 1];

                    // Tli2 and Tlid2 are fixed at 1 for this protection;
                    // COMETH_Second_Protection_Mobile is the class that carries input values in
                    // them.
                    m_Tli2 = 1;
                    m_Tlid2 = 1;
                }

                /// <summary>
                /// Maps an angle to the first column of its group. With aParam 0 the groups are
                /// three columns wide (0, 3, … 15), otherwise two wide (0, 2, … 10); for 45 that
                /// gives 9 or 6.
                /// </summary>
                int getColumn(double aGamma, int aParam)
                {
                    if (aParam == 0)
                    {
                        if (aGamma == 0)
                            return 0;
                        else if (aGamma == 15)
                            return 3;
                        else if (aGamma == 30)
                            return 6;
                        else if (aGamma == 45)
                            return 9;
                        else if (aGamma == 60)
                            return 12;
                        else if (aGamma == 75)
                            return 15;
                    }
                    else
                    {
                        if (aGamma == 0)
                            return 0;
                        else if (aGamma == 15)
                            return 2;
                        else if (aGamma == 30)
                            return 4;
                        else if (aGamma == 45)
                            return 6;
                        else if (aGamma == 60)
                            return 8;
                        else if (aGamma == 75)
                            return 10;
                    }

                    // Reached for any angle not listed, including a value that is only near a
                    // listed one, such as 44.999.
                    return -1;
                }

                /// <summary>
                /// For each listed angle the row equals (90 - aAlpha_Sv) / 15, so 90 gives 0, 0
                /// gives 6 and -45 gives 9. Comparisons are exact, so only these thirteen values
                /// match.
                /// </summary>
                int getRow(double aAlpha_Sv)
                {
                    //alpha
                    if (aAlpha_Sv == 90)
                        return 0;
                    else if (aAlpha_Sv == 75)
                        return 1;
                    else if (aAlpha_Sv == 60)
                        return 2;
                    else if (aAlpha_Sv == 45)
                        return 3;
                    else if (aAlpha_Sv == 30)
                        return 4;
                    else if (aAlpha_Sv == 15)
                        return 5;
                    else if (aAlpha_Sv == 0)
                        return 6;
                    else if (aAlpha_Sv == -15)
                        return 7;
                    else if (aAlpha_Sv == -30)
                        return 8;
                    else if (aAlpha_Sv == -45)
                        return 9;
                    else if (aAlpha_Sv == -60)
                        return 10;
                    else if (aAlpha_Sv == -75)
                        return 11;
                    else if (aAlpha_Sv == -90)
                        return 12;

                    // Any other alpha returns -1, which makes every table read in
                    // Calcul_Facteur_Solaire_Transmission_Lumineuse fail with
                    // IndexOutOfRangeException.
                    return -1;
                }
            }

            /// <summary>
            /// Second protection: it has no tables and no orientation. It sets every direct,
            /// diffuse and reflected factor to 1 and passes only its input Tli and Tlid through
            /// Tli2 and Tlid2.
            /// </summary>
            public class COMETH_Second_Protection_Mobile : COMETH_Objet, I_COMETH_Protection_Mobile
            {
                double m_Tli;
                double m_Tlid;

                int m_Id_Protection;

                double m_Sw1_Dir;
                double m_Sw2_Dir;
                double m_Sw3_Dir;

                double m_Sw1_Dif;
                double m_Sw2_Dif;
                double m_Sw3_Dif;

                double m_Sw1_Ref;
                double m_Sw2_Ref;
                double m_Sw3_Ref;

                double m_Tli_Dir;
                double m_Tlid_Dir;

                double m_Tld_Dif;

                double m_Tli_Ref;
                double m_Tlid_Ref;

                double m_Tli2;
                double m_Tlid2;

                public COMETH_Second_Protection_Mobile(NORBEMEX_Second_Protection_Mobile aPM)
                {
                    Copy(aPM);
                }

                /// <summary>
                /// Without an access modifier these two properties are private, so outside code
                /// sees the input values only through Tli2 and Tlid2, after
                /// Calcul_Facteur_Solaire_Transmission_Lumineuse has run.
                /// </summary>
                double Tli { get { return m_Tli; } }
                double Tlid { get { return m_Tlid; } }

                public int Id_Protection { get { return m_Id_Protection; } }

                public double Sw1_Dir { get { return m_Sw1_Dir; } }
                public double Sw2_Dir { get { return m_Sw2_Dir; } }
                public double Sw3_Dir { get { return m_Sw3_Dir; } }

                public double Sw1_Dif { get { return m_Sw1_Dif; } }
                public double Sw2_Dif { get { return m_Sw2_Dif; } }
                public double Sw3_Dif { get { return m_Sw3_Dif; } }

                public double Sw1_Ref { get { return m_Sw1_Ref; } }
                public double Sw2_Ref { get { return m_Sw2_Ref; } }
                public double Sw3_Ref { get { return m_Sw3_Ref; } }

                public double Tli_Dir { get { return m_Tli_Dir; } }
                public double Tlid_Dir { get { return m_Tlid_Dir; } }

                public double Tld_Dif { get { return m_Tld_Dif; } }

                public double Tli_Ref { get { return m_Tli_Ref; } }
                public double Tlid_Ref { get { return m_Tlid_Ref; } }

                public double Tli2 { get { return m_Tli2; } }
                public double Tlid2 { get { return m_Tlid2; } }

                public void Copy(NORBEMEX_Second_Protection_Mobile aPM)
                {
                    m_Tli = aPM.Tli;
                    m_Tlid = aPM.Tlid;

                    m_Id_Protection = aPM.Id_Protection;
                }

                public void Calcul_Facteur_Solaire_Transmission_Lumineuse(double aAlpha_Sv = 0)
                {
                    m_Sw1_Dir = 1;
                    m_Sw2_Dir = 1;
                    m_Sw3_Dir = 1;
                    m_Tli_Dir = 1;
                    m_Tlid_Dir = 1;

                    m_Sw1_Dif = 1;
                    m_Sw2_Dif = 1;
                    m_Sw3_Dif = 1;
                    m_Tld_Dif = 1;

                    m_Sw1_Ref = 1;
                    m_Sw2_Ref = 1;
                    m_Sw3_Ref = 1;
                    m_Tli_Ref = 1;
                    m_Tlid_Ref = 1;

                    // Mirror of COMETH_Protection_Mobile_Venitien: there Tli2 and Tlid2 are 1 and
                    // the other factors vary, while here only these two carry values, the stored
                    // Tli and Tlid.
                    m_Tli2 = m_Tli;
                    m_Tlid2 = m_Tlid;
                }
            }
        }
