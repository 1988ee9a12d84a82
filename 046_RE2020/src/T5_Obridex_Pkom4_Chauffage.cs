/*
 * Heating mode of the heat pump. Initialise builds the input matrices, checks them, fixes both
 * temperature choices to 5 and has the preprocessing tool generate the axes and result matrices.
 * It then derives the nominal power and auxiliary power from the pivot cell. Run_Ch relies on that
 * prior Initialise call, then runs the shared load calculation and records its electricity
 * consumption.
 */
using System;

namespace RE2020
{
    /// <summary>
    /// PAC air extérieur PKOM4 en mode chauffage
    /// </summary>
    internal abstract class T5_Obridex_Pkom4_Chauffage : T5_Obridex_Pkom4_Chauffage_Froid , IMoteur_Service_Chauffage
    {
        /// <summary>
        /// In heating the input matrices are 5x5 and the rated point is cell [3, 3].
        /// </summary>
        protected override int _indexPivotTav { get { return 3; } }
        protected override int _indexPivotTam { get { return 3; } }
        protected override int _tailleTableauIndiceTav { get { return 5; } }
        protected override int _tailleTableauIndiceTam { get { return 5; } }
        /// <summary>
        /// This cap is passed to the matrix generator.
        /// </summary>
        protected override double _COP_util_max { get { return 3.5; } }
        public override RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return RT_Types_Fonctionnements_Generateur.Chauffage; } }


        public double Pn_Gen_Ch { get; internal set; }
        public double Paux_Commune_Ch { get; set; }
        public RT_Consommations_Energies Q_Cef_Ch { get; internal set; }

        public T5_Obridex_Pkom4_Chauffage() 
        {
            this.Q_Cef_Ch = new RT_Consommations_Energies();
        }


        /// <summary>
        /// Calling this before Initialise fails, because the generated matrices are still null.
        /// </summary>
        public double Run_Ch(double ipQreq, double ipTheta_aval, double ipRat_puiDispo)
        {

            RunPacChFr(ipQreq, ipTheta_aval, ipRat_puiDispo);

            // The whole consumption, including auxiliaries, is booked as electricity.
            Q_Cef_Ch[E_Id_En_Gen.Electricite] = this.Q_cons;

            // Pivot absorbed power times pivot COP, scaled back by 1000. For example, 2.0 × 3 ×
            // 1000 gives 6000.
            this.Pn_Gen_Ch = this._ValPabsAjuste * this._ValCopOuEerAjuste * 1000.0;

            return Q_fou;
        }


        public void Init_OnNewHour(object sender, EventArgs e)
        {
        }
        public virtual void Initialise()
        {
            this.InitialiserMatriceDepuisEntree();
            this.verifierEntree();
            // Both choices are set after the input matrices are read, so the zeroing test inside
            // InitialiserMatriceDepuisEntree sees their earlier values.
            this.ChoixTempAval = 5;
            this.ChoixTempAmont = 5;
            new Outils_Prepro_Generateur().Create_Matrices_Pac_air_exterieur_air_recycle_Ch(this.Donnees.Name, (int)this.StatutDonnee, (int)StatutValPivot, this.Val_Pabs, this.Val_EerOuCop, this._COP_util_max, this._TableauPabs, this._TableauPerformance, this._TableauCOR, ref this._TableauGenereValTempAmont, ref this._TableauGenereValTempAval, ref this._TableauGenereMatricePerformances, ref this._TableauGenereMatricePuissanceAbsorbeePleineCharge, this.ChoixTempAval, this.ChoixTempAmont);

            this.Pn_Gen_Ch = this._ValPabsAjuste * 1000.0 * this._ValCopOuEerAjuste;
            // For example, the default rate 0.02 with a pivot cell of 2000 gives 0.02 × 2.0 × 1000
            // = 40.
            this.Paux_Commune_Ch = this.TauxAjuste * this._ValPabsAjuste* 1000.0;
        }

        public virtual void Termine(object sender, EventArgs e)
        { }
    
    }
}
