/*
 * Checks the manual control of movable protections at an occupied hour, for a shutter and a
 * fixed-slat venetian blind. Each season must read its own row of the manual rate table, and in
 * summer comfort an opaque shutter must blend its occupied and unoccupied rates. A helper
 * registers this thread's clock and climate in their pools, keyed by the managed thread id. It
 * then initialises the clock, so T_Simul gives the current hour index. The tables hold the row
 * number divided by 10, so the result shows which row was read.
 */
using System.Threading;
using COMETH;
using COMETH.Moteur.Bat.Baie.Gestion;
using COMETH.Moteur.Eex.Meteo.Climat;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using Xunit;

namespace RT2012.Tests
{
    public class COMETH_CTRL_Gestion_Manu_PM_VTests
    {
        // This thread's clock and climate, at the first hour of a run in the given mode.
        private static COMETH_CadenceurDuProjetCourant Cadenceur(E_Mode_de_calcul mode, out COMETH_ClimatDuProjetCourant climat)
        {
            int thread = Thread.CurrentThread.ManagedThreadId;
            var cadenceur = new COMETH_CadenceurDuProjetCourant(mode) { Index = thread };
            COMETH_PoolDeCadenceur.AddCadenceur(cadenceur);
            // The climate takes the clock's simulation length, so the clock is built and
            // registered first.
            climat = new COMETH_ClimatDuProjetCourant(cadenceur.Duree_Simul.Valeur, false) { Index = thread };
            COMETH_PoolDeClimat.AddClimat(climat);
            // Init comes after both pools hold their entries, and callers read T_Simul only after
            // it returns.
            cadenceur.Init();
            return cadenceur;
        }

        // A manual shutter at an occupied night hour, after a mild day, reads the row of its
        // season: heating 0, heating with cooling 1, cooling below the limit 2.
        [Theory]
        [InlineData(E_Saison.Chauffage_Sans_Refroidissement, 0)]
        [InlineData(E_Saison.Chauffage_Avec_Refroidissement, 1)]
        [InlineData(E_Saison.Refroidissement, 2)]
        public void Manual_shutter_reads_the_row_of_its_season(E_Saison saison, int row)
        {
            var cadenceur = Cadenceur(E_Mode_de_calcul.CalculB, out _);

            var volet = new COMETH_Data_Protection_Mobile_Autre { Type_GPM_SE_V = E_Type_GPM_SE_V.Manuel_Non_Motorisee, Temp_Op_Lim_Manu = 26.5 };
            // Only column 3 is set: row i holds i/10, so a result of 0.2 means row 2 was read.
            for (int i = 0; i < 16; i++)
                volet.M_Rprot1_Man_Occ[i, 3] = i / 10.0;
            var occupation = new double[cadenceur.Duree_Simul.Valeur];
            // Only the current hour, at the index the clock reports, is marked occupied.
            occupation[cadenceur.T_Simul.Valeur] = 1;
            var gestion = new COMETH_CTRL_Gestion_Manu_PM_V(volet, true, occupation, 1, 1, false, new double[9], 0);

            gestion.Calcul_Position_Protection_Mobile(0, saison, 20);

            // The comparison uses 9 decimal places because row / 10.0 is a floating value.
            Assert.Equal(row / 10.0, gestion.Rprot1_manu_b, 9);
        }

        // A fixed-slat venetian blind at an occupied night hour reads the row of its season too.
        [Theory]
        [InlineData(E_Saison.Chauffage_Sans_Refroidissement, 0)]
        [InlineData(E_Saison.Chauffage_Avec_Refroidissement, 1)]
        [InlineData(E_Saison.Refroidissement, 2)]
        public void Manual_venetian_blind_reads_the_row_of_its_season(E_Saison saison, int row)
        {
            var cadenceur = Cadenceur(E_Mode_de_calcul.CalculB, out _);

            var store = new COMETH_Data_Protection_Mobile_Venitien { Type_GPM_SV = E_Type_GPM_SV.Manuel_Lame_Fixe };
            for (int i = 0; i < 6; i++)
                store.M_Rprot1_Manu[i, 2] = i / 10.0;
            var occupation = new double[cadenceur.Duree_Simul.Valeur];
            occupation[cadenceur.T_Simul.Valeur] = 1;
            // The venetian-blind control class is created by its full name through Activator. It
            // is cast to its base type, which gives the test Calcul_Position_Protection_Mobile and
            // Rprot1_manu_b.
            var gestion = (COMETH_CTRL_Gestion_Manu_PM)System.Activator.CreateInstance(typeof(COMETH_CTRL_Gestion_Manu_PM).Assembly.GetType("COMETH.Moteur.Bat.Baie.Gestion.COMETH_CTRL_Gestion_Manu_PM_SV"),
                store, false, null, null, null, occupation, 1.0, 1.0, 0, false, new double[9], 0.0);

            gestion.Calcul_Position_Protection_Mobile(0, saison, 20);

            Assert.Equal(row / 10.0, gestion.Rprot1_manu_b, 9);
        }

        // In summer comfort, an opaque manual shutter half occupied blends its occupied rate
        // 0.9 with the unoccupied 1: 0.95.
        [Fact]
        public void Opaque_shutter_in_summer_comfort_blends_its_occupied_rate()
        {
            var cadenceur = Cadenceur(E_Mode_de_calcul.CalculE_Hiver, out var climat);
            // The climate's Mode output is set through reflection to the same summer comfort mode
            // the clock was built with.
            typeof(SortieMoteur<E_Mode_de_calcul>).GetProperty("Valeur").SetValue(climat.Mode, E_Mode_de_calcul.CalculE_Hiver);

            var volet = new COMETH_Data_Protection_Mobile_Autre { Type_GPM_SE_V = E_Type_GPM_SE_V.Manuel_Non_Motorisee, Tli = 0.05 };
            var occupation = new double[cadenceur.Duree_Simul.Valeur];
            occupation[cadenceur.T_Simul.Valeur] = 1;
            // The 0.5 passed here, where the other tests pass 1, gives the half occupation: 0.5 ×
            // 0.9 + 0.5 × 1 = 0.95.
            var gestion = new COMETH_CTRL_Gestion_Manu_PM_V(volet, true, occupation, 0.5, 1, false, new double[9], 0);

            gestion.Calcul_Position_Protection_Mobile(0, E_Saison.Refroidissement, 20);

            Assert.Equal(0.95, gestion.Rprot1_manu_b, 9);
        }
    }
}
