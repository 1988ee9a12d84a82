/*
 * Holds and computes post-processing results per zone and per electricity producer. Monthly arrays
 * keyed by consumption item, named columns written to a semicolon-separated file, zone cross
 * matrices, and lighting values built from a mobility profile are the simple containers here. A
 * producer converts its hourly output into an annual value per unit of ShonRT, then derives its
 * self-consumption rate, its export and, for generators, the net fuel use. The generator's result
 * is then taken out of each zone's import matrix. Callers must run init, then CalculTacElec,
 * calcul_TAC_Global and calcul_Comb_Final, then CalculExport and
 * calcul_Deduction_productions_electricite_générateur, after setting O_E_ef_elec_AC_annuel.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using COMETH.Moteur;
using System.Diagnostics;
using RT2012.Sortie.RT_Data_Sortie_Periodique;
using RT2012.Extensions.Interfaces_Extension.Enums;
using COMETH.Moteur.CO2;
using COMETH;



namespace RT2012.Postpro_RT2012.PostPro_PEBN
{
    abstract class PostPro_PEBN_Sortie_Mensuelle<T>
    {
        /// <summary>
        /// Thirteen slots, indexed directly by the indexer, so any index outside 0–12 throws
        /// IndexOutOfRangeException.
        /// </summary>
        protected T[]   _Mois = new T[13];

        public T this[int i]
        {
            get { return this._Mois[i]; }
            set { this._Mois[i] = value; }
        }
    }

    class PostPro_PEBN_Sortie_Mensuelle_Poste : PostPro_PEBN_Sortie_Mensuelle<double[]>
    {
        public PostPro_PEBN_Sortie_Mensuelle_Poste()
        {
            for (int i = 0; i < _Mois.Length; i++)
            {
                // Each slot gets one entry per member of the enum. Casting a member to int stays
                // in range only while the members' underlying values run from zero without gaps.
                _Mois[i] = new double[Enum.GetValues(typeof(RT2012.Extensions.Interfaces_Extension.Enums.RT_TypesPosteConsommation)).Length];
            }
        }
        /// <summary>
        /// Forwards to the int overload by casting the enum member.
        /// </summary>
        public double getValeur(int i, RT2012.Extensions.Interfaces_Extension.Enums.RT_TypesPosteConsommation poste)
        {
            return this.getValeur(i, (int)poste);
        }
        public void    setValeur(int i, RT2012.Extensions.Interfaces_Extension.Enums.RT_TypesPosteConsommation poste, double Value)
        {
            this.setValeur(i, (int)poste, Value);
        }
        public double  getValeur(int i, int poste)
        {
            return this._Mois[i][poste];
        }
        public void    setValeur(int i, int poste, double Value)
        {
            this._Mois[i][poste] = Value;
        }
    }

    [DebuggerDisplay("{Name}")]
    class PostPro_PEBN_Write_Colonne
    {
        /// <summary>
        /// Only Name and Definition get defaults. Unit and Colonne stay null until assigned, and
        /// writeDataHoraire reads Colonne on every column.
        /// </summary>
        public PostPro_PEBN_Write_Colonne()
        {
            Name = "";
            Definition = "";
        }
        public String    Name { get; set; }
        public Double[]  Colonne { get; set; }
        public String    Definition { get; set; }
        public String    Unit { get; set; }
    }


    class PostPro_PEBN_Write_Sortie
    {
        public List<PostPro_PEBN_Write_Colonne>  Cols = new List<PostPro_PEBN_Write_Colonne>();

        /// <summary>
        /// Columns keep the order given, and that order is the column order of the written file.
        /// </summary>
        public PostPro_PEBN_Write_Sortie(params PostPro_PEBN_Write_Colonne[] aCols)
        {
            Cols.AddRange(aCols.ToList());
        }

        /// <summary>
        /// Writes three header rows (names, definitions, units) and then one data row per index of
        /// the first column. Every other column must be at least as long as the first, or
        /// IndexOutOfRangeException is thrown.
        /// </summary>
        internal void writeDataHoraire(string pathFile)
        {
            // Without columns nothing is written. Aggregate on an empty sequence would throw
            // otherwise.
            if (this.Cols.Count == 0)   return;

            Boolean lLectureFicOk = true;

            System.IO.StreamWriter SW = null;
            // Retries the delete with no limit. Each failure posts a status message asking for the
            // file to be closed and waits one second, so the call blocks until the file can be
            // removed.
            while (lLectureFicOk)
            {
                try
                {
                    if (System.IO.File.Exists(pathFile))
                        System.IO.File.Delete(pathFile);

                    lLectureFicOk = false;
                }
                catch
                {
                    COMETH.COMETH_Status.Status.Declenche_Status("Veuillez fermer le fichier " + pathFile);
                    System.Threading.Thread.Sleep(1000);
                }
            }
            SW = System.IO.File.CreateText(pathFile);

            // Aggregate joins the values with ';', so names "a", "b", "c" give "a;b;c".
            SW.WriteLine(Cols.Select(e => e.Name).Aggregate((x, y) => String.Format("{0};{1}", x, y)));
            SW.WriteLine(Cols.Select(e => e.Definition).Aggregate((x, y) => String.Format("{0};{1}", x, y)));
            SW.WriteLine(Cols.Select(e => e.Unit).Aggregate((x, y) => String.Format("{0};{1}", x, y)));

            for (int i = 0; i < Cols.First().Colonne.Length; i++)
            {
                // double.ToString uses the current thread culture, so the decimal separator in the
                // file follows that culture.
                SW.WriteLine(Cols.Select(e => e.Colonne[i].ToString()).Aggregate((x, y) => String.Format("{0};{1}", x, y)));
            }
            SW.Close();
        }
    }

    class PostPro_PEBN_Zone
    {
        public PostPro_PEBN_Zone()
        {
            // Only the two matrices and the monthly container are built here. I_EF_Poste_Elec,
            // O_E_ef_elec_AC_poste, O_E_ef_elec_AC_poste_annuel and O_MatriceCroiseCo2 stay null
            // until assigned.
            this.I_Matrice_Croise_Energie_EF = new COMETH.Moteur.CO2.COMETH_PEBN_Matrice();
            this.O_E_ef_elec_AC_poste_mois = new PostPro_PEBN_Sortie_Mensuelle_Poste();
            this.O_Matrice_Croise_Energie_Imp = new COMETH.Moteur.CO2.COMETH_PEBN_Matrice();
        }

        internal int                    index { get; set; }
        internal RT2012.Extensions.RT_Usage I_Usage { get; set; }
        internal double                 I_ShonRT { get; set; }
        internal double[,]              I_EF_Poste_Elec { get; set; }
        internal COMETH_PEBN_Matrice    I_Matrice_Croise_Energie_EF { get; set; }
        internal double[,]              O_E_ef_elec_AC_poste { get; set; }
        internal PostPro_PEBN_Sortie_Mensuelle_Poste O_E_ef_elec_AC_poste_mois { get; set; }
        internal double[]               O_E_ef_elec_AC_poste_annuel { get; set; }
        internal COMETH_PEBN_Matrice    O_Matrice_Croise_Energie_Imp { get; set; }
        public COMETH_PEBN_Matrice      O_MatriceCroiseCo2 { get; internal set; }

        /// <summary>
        /// For every enum member i, subtracts the annual value for item i from column 9 of the
        /// import matrix. For example, 50 minus 12 leaves 38. O_E_ef_elec_AC_poste_annuel must be
        /// set first and hold at least one entry per member.
        /// </summary>
        internal void Importe_RetancheAutoTelbeVan()
        {
            for (int i = 0; i < Enum.GetValues(typeof(RT_TypesPosteConsommation)).Length; i++)
            {
                this.O_Matrice_Croise_Energie_Imp.Matrice[i, 9] -= this.O_E_ef_elec_AC_poste_annuel[i];
            }
        }
    }

    class PostPro_ProductionElectricite : COMETH_Objet
    {
        /// <summary>
        /// O_E_ef_elec_AC gets the same length as the hourly production array.
        /// </summary>
        internal PostPro_ProductionElectricite(String aTypeProductionElectrique, Double[] aProd_Elec, Boolean aIsRenouvelable, Boolean aIsGenerateur)
        {
            I_TypeProductionElectrique = aTypeProductionElectrique;

            I_Prod_elec = aProd_Elec;
            I_isRenouvelable = aIsRenouvelable;
            I_isGenerateur = aIsGenerateur;
            O_E_ef_elec_AC = new Double[I_Prod_elec.Length];
            O_E_ef_elec_AC_mois = new RT_Data_Sortie_Mensuelle_Collection();
        }
        public Double[] I_Prod_elec { get; set; }
        public string I_TypeProductionElectrique { get; set; }
        public Boolean I_isRenouvelable { get; set; }
        public Boolean I_isGenerateur { get; set; }
        public Double O_Prod_elec_annuel { get; set; }
        public Double[] O_E_ef_elec_AC { get; set; }
        public RT_Data_Sortie_Mensuelle_Collection O_E_ef_elec_AC_mois { get; set; }
        public Double O_E_ef_elec_AC_annuel { get; set; }
        public Double O_E_ef_exp_annuel { get; set; }
        public Double O_E_ef_exp_Energie_Renouvelable_annuel { get; set; }
        public Double O_E_ef_exp_Energie_Non_Renouvelable_annuel { get; set; }
        public Double O_TAC_elec_annuel { get; set; }

        /// <summary>
        /// Annual production is the hourly sum divided by 1000 and by ShonRT. A sum of 50000 with
        /// ShonRT 100 gives 0.5. A ShonRT of zero gives Infinity or NaN instead of an exception.
        /// </summary>
        internal virtual void init(Double aShonRT)
        {
            this.O_Prod_elec_annuel = this.I_Prod_elec.Sum() / 1000 / aShonRT;
        }
        /// <summary>
        /// Export is annual production minus O_E_ef_elec_AC_annuel, which must be set beforehand.
        /// Here the whole export counts as renewable, and the non-renewable share is left
        /// untouched.
        /// </summary>
        internal virtual Double CalculExport()
        {
            O_E_ef_exp_annuel = O_Prod_elec_annuel - O_E_ef_elec_AC_annuel;
            O_E_ef_exp_Energie_Renouvelable_annuel = this.O_E_ef_exp_annuel;
            return this.O_E_ef_exp_annuel;
        }
        /// <summary>
        /// Gives a percentage: self-consumption 30 against production 40 gives 75. Zero production
        /// yields 0 instead of a division by zero.
        /// </summary>
        internal void CalculTacElec()
        {
            if (O_Prod_elec_annuel == 0) O_TAC_elec_annuel = 0;
            else O_TAC_elec_annuel = 100 * O_E_ef_elec_AC_annuel / O_Prod_elec_annuel;
        }
        /// <summary>
        /// No-ops in the base class. Only the generator subclass overrides them.
        /// </summary>
        internal virtual void calcul_TAC_Global() { }
        internal virtual void calcul_Comb_Final(double aShonRT) { }
        /// <summary>
        /// The base class counts all self-consumed electricity as renewable.
        /// </summary>
        internal virtual double calcul_ef_elec_AC_Renouvelable_annuel()
        {
            return this.O_E_ef_elec_AC_annuel;
        }
    }

    class PostPro_EclairageCirculation
    {
        Double[] m_Mobilite;
        Double m_ShonRT;

        private const Double P_ef_circ_ecl = 2.19;
        public Double[] O_Cef_circ_ecl { get; set; }

        /// <summary>
        /// Values are computed once, here. Changing the inputs later requires another call to
        /// calcul_Cef_circ_ecl.
        /// </summary>
        public PostPro_EclairageCirculation(Double[] aMobilite, Double aShonRT)
        {
            m_Mobilite = aMobilite;
            m_ShonRT = aShonRT;
            O_Cef_circ_ecl = new Double[m_Mobilite.Length];
            this.calcul_Cef_circ_ecl();
        }

        public void calcul_Cef_circ_ecl()
        {
            for (int i = 0; i < m_Mobilite.Length; i++)
            {
                // Mobility 0.5 with ShonRT 200 gives 2.19 × 0.5 × 200 = 219.
                this.O_Cef_circ_ecl[i] = P_ef_circ_ecl * m_Mobilite[i] * m_ShonRT;
            }
        }
    }

    class PostPro_ProductionElectriciteGenerateur : PostPro_ProductionElectricite
    {
        RT2012.Extensions.Enums.RT_TypesCombustiblesBois I_TypeCombustibleBois;

        /// <summary>
        /// The base receives a zeroed array the length of the heating profile and isGenerateur set
        /// to true. The loop then fills that array with the hourly sum of the two profiles.
        /// </summary>
        public PostPro_ProductionElectriciteGenerateur(int managedThreadID, String aTypeProductionElectrique, Double[] aProd_Elec_ch, Double[] aProd_Elec_ecs, Double aCef_comb_ch_tot, Double aCef_comb_ecs_tot, Boolean aIsRenouvelable, RT2012.Extensions.Enums.RT_TypesCombustiblesBois aTypeCombustibleBois)
            : base(aTypeProductionElectrique, new Double[aProd_Elec_ch.Length], aIsRenouvelable, true)
        {
            this.O_Prod_elec_ch_mois = new RT_Data_Sortie_Mensuelle_Collection();
            this.O_Prod_elec_ecs_mois = new RT_Data_Sortie_Mensuelle_Collection();
            I_Cef_comb_ch_tot = aCef_comb_ch_tot;
            I_Cef_comb_ecs_tot = aCef_comb_ecs_tot;
            O_Cef_comb_ch_final = 0;
            O_Cef_comb_ecs_final = 0;
            O_TAC_Global_annuel = 0;
            I_TypeCombustibleBois = aTypeCombustibleBois;

            this.I_Prod_elec_ch = aProd_Elec_ch;
            this.I_Prod_elec_ecs = aProd_Elec_ecs;
            // The loop runs over the ecs profile's length, so the ch profile must be at least as
            // long. Any ch entries past that length stay zero in I_Prod_elec.
            for (int i = 0; i < aProd_Elec_ecs.Length; i++)
                this.I_Prod_elec[i] = aProd_Elec_ecs[i] + aProd_Elec_ch[i];
        }

        /// <summary>
        /// Computes the base annual total and the annual split per use. It then accumulates hourly
        /// production into monthly slots and converts the twelve monthly values with the same
        /// /1000/ShonRT scaling.
        /// </summary>
        internal override void init(double aShonRT)
        {
            base.init(aShonRT);
            this.O_Prod_elec_ch_annuel = this.I_Prod_elec_ch.Sum() / 1000 / aShonRT;
            this.O_Prod_elec_ecs_annuel = this.I_Prod_elec_ecs.Sum() / 1000 / aShonRT;
            // Every row of Data_Cadenceur reads one hour, so the production arrays need at least
            // as many entries as the table has rows.
            for (int i = 0; i < Cadenceur.Data_Cadenceur.GetLength(0); i++)
            {
                // The value in column 8 minus one selects the zero-based monthly slot.
                int m = Cadenceur.Data_Cadenceur[i, 8] - 1;
                // Accumulates into collections created in the constructor, so a second call to
                // init doubles the monthly totals.
                O_Prod_elec_ecs_mois[m].Valeur += I_Prod_elec_ecs[i];
                O_Prod_elec_ch_mois[m].Valeur += I_Prod_elec_ch[i];
            }

            // Conversion des valeurs en kWh/m²
            for (int i = 0; i < 12; i++) 
            {
                O_Prod_elec_ch_mois[i].Valeur = O_Prod_elec_ch_mois[i].Valeur / 1000 / aShonRT;
                O_Prod_elec_ecs_mois[i].Valeur = O_Prod_elec_ecs_mois[i].Valeur / 1000 / aShonRT;
            }
        }

        Double[] I_Prod_elec_ch { get; set; }
        Double[] I_Prod_elec_ecs{ get; set; }
        internal Double I_Cef_comb_ch_tot { get; set; }
        internal Double I_Cef_comb_ecs_tot { get; set; }
        public Double O_Prod_elec_ch_annuel { get; set; }
        public Double O_Prod_elec_ecs_annuel { get; set; }
        public RT_Data_Sortie_Mensuelle_Collection O_Prod_elec_ch_mois { get; set; }
        public RT_Data_Sortie_Mensuelle_Collection O_Prod_elec_ecs_mois { get; set; }
        internal Double O_Cef_comb_ch_final { get; set; }
        internal Double O_Cef_comb_ecs_final { get; set; }
        internal Double O_TAC_Global_annuel { get; set; }

        /// <summary>
        /// Requires CalculTacElec first. With self-consumption rate 80, production 10 and total
        /// fuel 100, the result is 100 − 20 × 10 / 100 = 98. When total fuel is not positive, the
        /// value stays 0.
        /// </summary>
        internal override void calcul_TAC_Global()
        {
            if( I_Cef_comb_ch_tot + I_Cef_comb_ecs_tot>0)
                this.O_TAC_Global_annuel = 100 - (100 - this.O_TAC_elec_annuel) * this.O_Prod_elec_annuel / (I_Cef_comb_ch_tot + I_Cef_comb_ecs_tot);
        }
        /// <summary>
        /// Subtracts the fuel share tied to production that is not self-consumed, for each use.
        /// With heating fuel 2, ShonRT 100, rate 80 and heating production 1, the result is 200 −
        /// 0.2 × 100 = 180. This uses O_TAC_elec_annuel, so CalculTacElec must run first.
        /// </summary>
        internal override void calcul_Comb_Final(Double aShonRT)
        {
            O_Cef_comb_ch_final = I_Cef_comb_ch_tot * aShonRT - (100 - O_TAC_elec_annuel) / 100 * (O_Prod_elec_ch_annuel * aShonRT);
            O_Cef_comb_ecs_final = I_Cef_comb_ecs_tot * aShonRT - (100 - this.O_TAC_elec_annuel) / 100 * (this.O_Prod_elec_ecs_annuel * aShonRT);
        }
        /// <summary>
        /// The fuel type picks which share receives the export: sansObjet fills the non-renewable
        /// share, every other type fills the renewable share. The share not chosen keeps its
        /// previous value, which starts at 0.
        /// </summary>
        internal override Double CalculExport()
        {
            O_E_ef_exp_annuel = O_Prod_elec_annuel - O_E_ef_elec_AC_annuel;
            if (I_TypeCombustibleBois == RT2012.Extensions.Enums.RT_TypesCombustiblesBois.sansObjet)
                O_E_ef_exp_Energie_Non_Renouvelable_annuel = O_E_ef_exp_annuel;
            else
                O_E_ef_exp_Energie_Renouvelable_annuel = O_E_ef_exp_annuel;
            return this.O_E_ef_exp_annuel;
        }
        /// <summary>
        /// Self-consumption counts as renewable only when the fuel type is not sansObjet.
        /// </summary>
        internal override double calcul_ef_elec_AC_Renouvelable_annuel()
        {
            if (I_TypeCombustibleBois == RT2012.Extensions.Enums.RT_TypesCombustiblesBois.sansObjet)
                return 0;
            else
                return this.O_E_ef_elec_AC_annuel;
        }

        /// <summary>
        /// The fuel tied to exported or non-self-consumed production is the total minus the final
        /// value from calcul_Comb_Final, which must run first. Each zone loses a part of it
        /// proportional to its share of the building matrix entry, divided by the zone's ShonRT.
        /// </summary>
        internal void calcul_Deduction_productions_electricite_générateur(COMETH.Moteur.CO2.COMETH_PEBN_Matrice I_Matrice_Croise_Energie_EF_Bat, List<PostPro_PEBN_Zone> aPostPro_PEBN_Zone, Double aShonRT)
        {
            Double lCef_Comb_ch_Prod_Exp_Coge = I_Cef_comb_ch_tot * aShonRT - O_Cef_comb_ch_final;
            Double lCef_Comb_ecs_Prod_Exp_Coge = I_Cef_comb_ecs_tot * aShonRT - O_Cef_comb_ecs_final;

            aPostPro_PEBN_Zone.ForEach(z =>
            {
                // The fuel type selects the matrix column. Rows 0 and 2 carry the ch and ecs fuel
                // respectively.
                switch (I_TypeCombustibleBois)
                {
                    case RT2012.Extensions.Enums.RT_TypesCombustiblesBois.sansObjet:
                        {
                            double tot = I_Matrice_Croise_Energie_EF_Bat.Matrice[0, 0];
                            // The tot > 0 test avoids dividing by zero. With fuel 20, zone ShonRT
                            // 50, zone entry 30 and building entry 60, the zone loses 20 / 50 ×
                            // 0.5 = 0.2.
                            if (tot > 0) z.O_Matrice_Croise_Energie_Imp.Matrice[0, 0] -= lCef_Comb_ch_Prod_Exp_Coge / z.I_ShonRT * (z.I_Matrice_Croise_Energie_EF.Matrice[0, 0] / tot);
                            tot = I_Matrice_Croise_Energie_EF_Bat.Matrice[2, 0];
                            if (tot > 0) z.O_Matrice_Croise_Energie_Imp.Matrice[2, 0] -= lCef_Comb_ecs_Prod_Exp_Coge / z.I_ShonRT * (z.I_Matrice_Croise_Energie_EF.Matrice[2, 0] / tot);
                        }
                        break;
                    // RT2012's generator fuel type (RT_TypesCombustiblesBois) has no gas or electricity member; case kept as a comment:
                    // case RT2012.Extensions.Enums.RT_TypesCombustiblesBois.Gaz:
                    //     {
                    //         double tot = I_Matrice_Croise_Energie_EF_Bat.Matrice[0, 3];
                    //         if (tot > 0) z.O_Matrice_Croise_Energie_Imp.Matrice[0, 3] -= lCef_Comb_ch_Prod_Exp_Coge / z.I_ShonRT * (z.I_Matrice_Croise_Energie_EF.Matrice[0, 3] / tot);
                    //         tot = I_Matrice_Croise_Energie_EF_Bat.Matrice[2, 3];
                    //         if (tot > 0) z.O_Matrice_Croise_Energie_Imp.Matrice[2, 3] -= lCef_Comb_ecs_Prod_Exp_Coge / z.I_ShonRT * (z.I_Matrice_Croise_Energie_EF.Matrice[2, 3] / tot);
                    //     }
                    //     break;
                    case RT2012.Extensions.Enums.RT_TypesCombustiblesBois.BoisGranules:
                    case RT2012.Extensions.Enums.RT_TypesCombustiblesBois.BoisBuches:
                    // The three wood types share column 4.
                    case RT2012.Extensions.Enums.RT_TypesCombustiblesBois.BoisPlaquettes:
                        {
                            double tot = I_Matrice_Croise_Energie_EF_Bat.Matrice[0, 4];
                            if (tot > 0) z.O_Matrice_Croise_Energie_Imp.Matrice[0, 4] -= lCef_Comb_ch_Prod_Exp_Coge / z.I_ShonRT * (z.I_Matrice_Croise_Energie_EF.Matrice[0, 4] / tot);
                            tot = I_Matrice_Croise_Energie_EF_Bat.Matrice[2, 4];
                            if (tot > 0) z.O_Matrice_Croise_Energie_Imp.Matrice[2, 4] -= lCef_Comb_ecs_Prod_Exp_Coge / z.I_ShonRT * (z.I_Matrice_Croise_Energie_EF.Matrice[2, 4] / tot);
                        }
                        break;
                    // RT2012's generator fuel type (RT_TypesCombustiblesBois) has no gas or electricity member; case kept as a comment:
                    // case RT2012.Extensions.Enums.RT_TypesCombustiblesBois.Electricité:
                    //     {
                    //         double tot = I_Matrice_Croise_Energie_EF_Bat.Matrice[0, 5];
                    //         if (tot > 0) z.O_Matrice_Croise_Energie_Imp.Matrice[0, 5] -= lCef_Comb_ch_Prod_Exp_Coge / z.I_ShonRT * (z.I_Matrice_Croise_Energie_EF.Matrice[0, 5] / tot);
                    //         tot = I_Matrice_Croise_Energie_EF_Bat.Matrice[2, 5];
                    //         if (tot > 0) z.O_Matrice_Croise_Energie_Imp.Matrice[2, 5] -= lCef_Comb_ecs_Prod_Exp_Coge / z.I_ShonRT * (z.I_Matrice_Croise_Energie_EF.Matrice[2, 5] / tot);
                    //     }
                    //     break;
                    // Any other fuel type leaves the zones unchanged.
                    default:
                        // Any other fuel type leaves the zones unchanged.
                        break;
                }
            });
        }
    }
}
