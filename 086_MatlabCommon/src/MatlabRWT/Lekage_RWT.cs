/*
 * Derives leakage figures for a rotary heat exchanger from one pressure difference and the
 * exchanger and air arrays. A leakage coefficient is interpolated piecewise from
 * RWT.physical[11..15] and turned into supply and exhaust leakage flows, which are combined with
 * purge-zone flows into the ratio OACF against AIR.mdot[4]. EATR, a leakage class and a purge-zone
 * angle clamped to 1..5 are then derived from these values.
 */
using System;
using static MatlabCommon.ExchangerDefinitions;

namespace MatlabRWT {
	public static class Lekage_RWT {
		public struct Res {
			public double OACF;
			public double EATR;
			public double LCLASS;
			public double optSpuelzonenwinkel;
		}
		/*******************
		* Die Eingabe und Ausgabegröße dieser  Funktion ist festgelegt -> nicht ändern!!!
		*/
		public static Res Fkt(double dp2211, RWT RWT, AIR AIR) {
			Res r = new Res();
			double dp2211neu = dp2211;


			double Reinigungssektorenanzahl = RWT.definition[11];
			double RWTTyp = RWT.definition[10];
			double Volumenstrom_Fortluft = AIR.mdot[4];

			double Reinigungszone = RWT.definition[6] / 1000 * RWT.physical[1] * 3.141 / 60;
			double AnteilReinigungszone = RWT.geometry[1] / AIR.v[1];
			double LeistungReinigungszoneAussenluft = Reinigungszone * AnteilReinigungszone * RWT.definition[6] / 1000 * 0.25 * AIR.v[1] * AIR.rho[1];
			double LeistungReinigungszoneAbluft = Reinigungszone * AnteilReinigungszone * RWT.definition[6] / 1000 * 0.25 * AIR.v[3] * AIR.rho[3];


			double LeckverlusteZuluftwert;
			// Linear interpolation over the breakpoints 0, 100, 200, 400 and 800 with values
			// physical[11..15]. For example, dp=150 gives (150-100)/100=0.5, halfway between
			// physical[12] and physical[13]. Above 800 the value stays at physical[15]. The branch
			// is chosen by the absolute value, but each formula uses the signed value.
			if(Math.Abs(dp2211neu) < 100) {
				LeckverlusteZuluftwert = dp2211neu / 100 * (RWT.physical[12] - RWT.physical[11]) + RWT.physical[11];
			} else if(Math.Abs(dp2211neu) < 200) {
				LeckverlusteZuluftwert = (dp2211neu - 100) / 100 * (RWT.physical[13] - RWT.physical[12]) + RWT.physical[12];
			} else if(Math.Abs(dp2211neu) < 400) {
				LeckverlusteZuluftwert = (dp2211neu - 200) / 200 * (RWT.physical[14] - RWT.physical[13]) + RWT.physical[13];
			} else if(Math.Abs(dp2211neu) < 800) {
				LeckverlusteZuluftwert = (dp2211neu - 400) / 400 * (RWT.physical[15] - RWT.physical[14]) + RWT.physical[14];
			} else {
				LeckverlusteZuluftwert = RWT.physical[15];
			}
			double LeistungLeckverlusteZuluft = LeckverlusteZuluftwert * dp2211neu * RWT.definition[6] / 1000 * AIR.rho[4] / 3600;

			// The exhaust side adds twice the pressure difference AIR.p[3]-AIR.p[2] to dp2211.
			double LeistungLeckverlusteAbluft = LeckverlusteZuluftwert * (dp2211neu + 2 * (AIR.p[3] - AIR.p[2])) * RWT.definition[6] / 1000 * AIR.rho[3] / 3600;


			// With one cleaning sector, the outdoor-air purge term becomes zero, so EATR on the
			// positive-dp path is zero.
			if(Reinigungssektorenanzahl == 1) {
				LeistungReinigungszoneAussenluft = 0.0;
			}


			// Berücksichtigung der Druckverluste beim Gegenstromspülungsmodells
			if(RWTTyp == 2) {
				LeistungLeckverlusteZuluft = RWT.Parameter[9] * LeistungLeckverlusteZuluft;
				LeistungLeckverlusteAbluft = RWT.Parameter[9] * LeistungLeckverlusteAbluft;
			}

			// Berücksichtigung der Druckverluste beim Duplex-RWT
			if(RWT.definition[1] > 20) {
				LeistungLeckverlusteZuluft = RWT.Parameter[9] * LeistungLeckverlusteZuluft;
				LeistungLeckverlusteAbluft = RWT.Parameter[9] * LeistungLeckverlusteAbluft;
			}

			//dp2211[] Einheite in Pa
			double dp2211_100 = dp2211neu / 100;
			// Quadratic in dp/100; for example, dp=200 gives
			// Parameter[27]+2*Parameter[28]+4*Parameter[29].
			double Parameter28 = RWT.Parameter[27] + RWT.Parameter[28] * dp2211_100 + RWT.Parameter[29] * dp2211_100 * dp2211_100;

			// OACF is exactly 1 when every leakage and purge term is zero.
			r.OACF = (Volumenstrom_Fortluft + LeistungLeckverlusteZuluft + LeistungLeckverlusteAbluft + LeistungReinigungszoneAbluft - LeistungReinigungszoneAussenluft) / Volumenstrom_Fortluft;
			r.EATR = Parameter28 * LeistungReinigungszoneAussenluft / Volumenstrom_Fortluft / r.OACF;

			// A negative dp2211 subtracts the leakage flows from the purge contribution.
			if(dp2211neu < 0) {
				r.EATR = (Parameter28 * LeistungReinigungszoneAussenluft - LeistungLeckverlusteZuluft - LeistungLeckverlusteAbluft) / Volumenstrom_Fortluft / r.OACF;
			}
			// Classes follow the deviation of OACF from 1; for example, OACF=1.04 gives 0.04,
			// which is class 2, and any deviation from 0.101 upward is class 5.
			if(Math.Abs(r.OACF - 1) < 0.031) {
				r.LCLASS = 1;
			} else if(Math.Abs(r.OACF - 1) < 0.051) {
				r.LCLASS = 2;
			} else if(Math.Abs(r.OACF - 1) < 0.071) {
				r.LCLASS = 3;
			} else if(Math.Abs(r.OACF - 1) < 0.101) {
				r.LCLASS = 4;
			} else {
				r.LCLASS = 5;
			}
			/*
			***************************************************************     
			* Optimaler Spülzonenwinkel; Spülzonenwinkel zwischen 1 und 5 Grad 
			***************************************************************
			*/
			double AbweichungFactor = 51632.64 / (RWT.physical[16] * Math.Pow(Math.Abs(dp2211neu), RWT.physical[17]));
			// The angle is clamped to the range 1 to 5 degrees.
			r.optSpuelzonenwinkel = Math.Min(5, Math.Max(1, AbweichungFactor));
			return r;
		}
	}
}
