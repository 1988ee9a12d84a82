/*
 * Computes the automatic position of an exterior blind in a cooling-season hour, with a 5 m/s wind
 * under its 10 m/s limit. It checks that the blind keeps the closed rate 1 that every cell of its
 * table gives. The clock and climate are registered in their pools under the current thread id.
 * The clock is initialised before the wind is forced and the control object is built.
 */
using System.Threading;
using COMETH;
using COMETH.Moteur.Eex.Meteo.Climat;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using Xunit;

namespace RT2012.Tests
{
    public class COMETH_CTRL_Gestion_Auto_PMTests
    {
        // An exterior automatic roller blind whose table closes it in every state, in a 5 m/s wind
        // below its 10 m/s limit: it stays closed as the table says.
        [Fact]
        public void Exterior_blind_below_its_wind_limit_follows_the_table()
        {
            int thread = Thread.CurrentThread.ManagedThreadId;
            var cadenceur = new COMETH_CadenceurDuProjetCourant(E_Mode_de_calcul.CalculB) { Index = thread };
            COMETH_PoolDeCadenceur.AddCadenceur(cadenceur);
            // The climate is sized to the clock's simulation length, so the clock has to exist
            // first.
            var climat = new COMETH_ClimatDuProjetCourant(cadenceur.Duree_Simul.Valeur, false) { Index = thread };
            COMETH_PoolDeClimat.AddClimat(climat);
            cadenceur.Init();
            // The wind output's Valeur is written through reflection on SortieMoteur<double>,
            // forcing 5 m/s for this hour.
            typeof(SortieMoteur<double>).GetProperty("Valeur").SetValue(climat.Vent, 5.0);

            // Every cell of the 6 by 6 table is 1, so whatever row and column the state selects,
            // the table answer is 1.
            double[,] table = new double[6, 6];
            for (int i = 0; i < 6; i++)
                for (int j = 0; j < 6; j++)
                    table[i, j] = 1;
            var store = new COMETH_Data_Protection_Mobile_Autre
            {
                Vvent_Lim_Auto = 10,
                Type_Horl = E_Type_Horl.Pas_Dist_Jour_Nuit,
                M_Rprot1_Auto = table,
                Temp_Op_Limb = 20,
                Temp_Op_Limh = 26
            };
            var gestion = new COMETH_CTRL_Gestion_Auto_PM_SE(store, true, new double[cadenceur.Duree_Simul.Valeur], 0);

            gestion.Calcul_Position_Protection_Mobile((int)E_Saison.Refroidissement, 5, 100, 100, 0, 24, 24, false, 0);

            // A result of 1 shows that the wind limit did not override the table, since 5 stays
            // under 10.
            Assert.Equal(1, gestion.Rprot1_Auto_b);
        }
    }
}
