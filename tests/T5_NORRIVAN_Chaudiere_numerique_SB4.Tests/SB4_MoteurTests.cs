/*
 * Tests the digital boiler bank engine directly, without the plugin host. The helper builds
 * SB4_Data with Rdim boilers and their auxiliaries, assigns it and calls Initialise. The tests
 * check the delivered heat, leftover need, load rate and auxiliaries for a small and an oversized
 * need, and rejection of an empty bank.
 */
using System;
using RT2012.Extensions;
using T5_NORRIVAN_Chaudiere_numerique_SB4;
using Xunit;

namespace T5_NORRIVAN_Chaudiere_numerique_SB4.Tests
{
    public class SB4_MoteurTests
    {
        /// <summary>
        /// The engine as the host hands it its data: three boilers of 5 kW, 20 W auxiliaries each,
        /// 100 W load-shedding auxiliaries.
        /// </summary>
        static SB4_Moteur Moteur(int rdim)
        {
            SB4_Moteur moteur = new SB4_Moteur();
            moteur.Data = new SB4_Data { Index = 1, Name = "SB4", Rdim = rdim, Pnom_chaudiere = 5.0, Paux_chaudiere = 20.0, Paux_delestage = 100.0 };
            moteur.Initialise();
            return moteur;
        }

        [Fact]
        public void Run_Ecs_delivers_the_need_brought_back_to_45_degrees()
        {
            SB4_Moteur moteur = Moteur(3);

            // 1000 W asked at 15 °C: 1000 × (45 - 15) / (55 - 15) = 750 W, under the 15 kW of the bank.
            double delivered = moteur.Run_Ecs(1000.0, 15.0, 1.0);

            Assert.Equal(750.0, delivered, 6);
            Assert.Equal(0.0, moteur.Qrest, 6);
            Assert.Equal(750.0 / 15000.0, moteur.Taux_Charge, 9);
            // 100 × (1 − 0.05) + 3 × 20 = 95 + 60 = 155 W.
            Assert.Equal(100.0 * (1.0 - 750.0 / 15000.0) + 20.0 * 3, moteur.Waux_Pro, 6);
            Assert.Equal(750.0, moteur.Q_recup_SB4, 6);
        }

        [Fact]
        public void Run_Ecs_is_capped_by_the_bank_and_leaves_the_rest()
        {
            SB4_Moteur moteur = Moteur(3);

            double delivered = moteur.Run_Ecs(30000.0, 15.0, 1.0);

            Assert.Equal(15000.0, delivered, 6);
            // 30000 × 30 / 40 = 22500 W brought back. The bank gives 15000 W and 7500 W is left
            // over.
            Assert.Equal(22500.0 - 15000.0, moteur.Qrest, 6);
            // At full load the load-shedding term drops to zero, leaving 3 × 20 W.
            Assert.Equal(60.0, moteur.Waux_Pro, 6);
        }

        [Fact]
        public void Initialise_refuses_an_empty_bank()
        {
            // The helper's Initialise throws with Rdim 0, before the helper returns.
            Exception error = Assert.Throws<Exception>(() => Moteur(0));

            Assert.Contains("Rdim", error.Message);
        }
    }
}
