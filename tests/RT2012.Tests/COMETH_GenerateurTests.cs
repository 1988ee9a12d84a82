/*
 * Checks that a reversible generator, at the end of an hour, stores in its output the sum of the
 * upstream auxiliaries of its heating and cooling parts: 1.5 + 2 = 3.5. A minimal test class
 * implements the reversible interface on top of COMETH_Generateur with default data. The clock is
 * registered and initialised for this thread. EndHour on the clock then runs the generator's
 * end-of-hour step, whose result lands in the output object given to the outer instance.
 */
using System;
using System.Threading;
using COMETH;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using COMETH.Moteur.Gen.Generateur;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using Xunit;

namespace RT2012.Tests
{
    public class COMETH_GenerateurTests
    {
        /// <summary>
        /// Only the outer instance gets an output object. The two parts use the parameterless
        /// constructor and supply only Waux_Am.
        /// </summary>
        class Generateur_Reversible : COMETH_Generateur, IMoteur_Generateur_Thermodynamique_Reversible
        {
            public Generateur_Reversible() { }
            public Generateur_Reversible(COMETH_Data_Sortie_Generateur aSortie) : base(new COMETH_Data_Generateur(), aSortie, 0, 0) { }
            public IMoteur_Source_Amont Source_Amont { get; set; }
            public double Theta_amont { get; set; }
            public double Waux_Am { get; set; }
            /// <summary>
            /// Phi_Rejet is fixed at 0; only Waux_Am of the parts feeds the checked sum.
            /// </summary>
            public double Phi_Rejet => 0;
            public IMoteur_Generateur_Thermodynamique Generateur_Thermo_Chauffage { get; set; }
            public IMoteur_Generateur_Thermodynamique Generateur_Thermo_Refroidissement { get; set; }
        }

        // A reversible heat pump, not a double-service one, ends its hour with the upstream
        // auxiliaries of its heating and cooling parts.
        [Fact]
        public void Reversible_heat_pump_sums_the_upstream_auxiliaries_of_its_two_parts()
        {
            var cadenceur = new COMETH_CadenceurDuProjetCourant(E_Mode_de_calcul.CalculB) { Index = Thread.CurrentThread.ManagedThreadId };
            COMETH_PoolDeCadenceur.AddCadenceur(cadenceur);
            cadenceur.Init();
            var sortie = new COMETH_Data_Sortie_Generateur();
            var pac = new Generateur_Reversible(sortie)
            {
                Generateur_Thermo_Chauffage = new Generateur_Reversible { Waux_Am = 1.5 },
                Generateur_Thermo_Refroidissement = new Generateur_Reversible { Waux_Am = 2 }
            };

            cadenceur.EndHour(EventArgs.Empty);

            // The sum is read at the clock's current hour index, where the end-of-hour step wrote
            // it.
            Assert.Equal(3.5, sortie.O_Waux_Am[cadenceur.T_Simul.Valeur]);
        }
    }
}
