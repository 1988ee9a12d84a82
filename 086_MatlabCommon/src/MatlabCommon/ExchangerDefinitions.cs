/*
 * Converts the flat zero-based arrays of the CYVELINDefinitions containers into 1-based MDblList
 * objects for the calculation code, and converts results back. Each input wrapper derives from
 * MDblList with a fixed length and fills itself through SetValues, so element k of a source array
 * lands at index k+1 and index 0 stays unused. PWT and RWT gather seven such lists, and AIR holds
 * eleven four-value lists that Clone can deep-copy. PWTResult and RWTResult go the other way:
 * their result methods call GetValues to rebuild fresh zero-based arrays inside a new CYVELIN
 * result object. Because SetValues reads exactly the list length, every source array must be at
 * least that long.
 */
namespace MatlabCommon
{
    using System.Collections.Generic;

    /// <summary>
    /// Beinhaltet die Container-Klassen für den internen Datenaustausch mit Produktsimulation.dll
    /// und ggf. innerhalb der Funktionen von Produktsimulation.dll
    /// </summary>
    public class ExchangerDefinitions
    {
        // Size for each class
        private const int SIZE_TEMP = 20;
        /// <summary>
        /// These sizes must equal the matching constants in CYVELINDefinitions, because SetValues
        /// reads exactly this many entries from the source arrays.
        /// </summary>
        private const int SIZE_DEFINITION = 20;
        private const int SIZE_GEOMETRY = 10;
        private const int SIZE_PHYSICAL = 20;
        private const int SIZE_ACOUSTIC_INPUT = 12;
        private const int SIZE_PARAMETER = 30;
        private const int SIZE_RESULT = 50;
        private const int SIZE_ACOUSTIC_RESULT = 12;

        // Gleiche Größe wie für MDblList-Arrays im Matlab; Indizierung beginnt dort jedoch bei 1 (statt 0)
        private const int ADB_SIZE_DEFINITION = 10;
        /// <summary>
        /// These lengths are used only by ADB and are smaller than the matching sizes above; as
        /// with every MDblList, each list gets one extra slot at index 0, so an ADB geometry list
        /// has 7 slots and is used at indices 1 to 6.
        /// </summary>
        private const int ADB_SIZE_GEOMETRY = 6;
        private const int ADB_SIZE_PHYSICAL = 10;
        private const int ADB_SIZE_PARAMETER = 10;
        private const int ADB_SIZE_RESULT = 10;

        // Gleiche Größen wie für die *.dll-Datenübergabe
        private const int SIZE_AIR_VALUES = 4;
        /// <summary>
        /// The control and error code lengths match the array lengths in CYVELINDefinitions.Control
        /// and Errorcodes, so the converting constructors below copy every entry: 50 control values
        /// and 12 error codes.
        /// </summary>
        private const int SIZE_CONTROL_VALUES = 50;
        private const int SIZE_ERRORCODES_VALUES = 12;

        #region "Classes"

        /// <summary>
        /// Input-Class für etemp
        /// </summary>
        public class Temp : MDblList
        {
            /// <summary>
            /// The base constructor allocates SIZE_TEMP + 1 = 21 slots, all zero; the values live
            /// at indices 1 to 20.
            /// </summary>
            public Temp()
                : base(SIZE_TEMP)
            {
            }
            
            /// <summary>
            /// SetValues reads exactly 20 entries, so a longer array is silently cut after its 20th
            /// value and a shorter one throws IndexOutOfRangeException partway through the copy.
            /// </summary>
            public Temp(double[] temp)
                : this()
            {
                this.SetValues(temp);
            }
        }

        /// <summary>
        /// Input-Class für Definitions
        /// </summary>
        public class Definition : MDblList
        {
            public Definition()
                : base(SIZE_DEFINITION)
            {
            }

            /// <summary>
            /// The same copy rule holds for every wrapper below: the list length fixes how many
            /// entries are read, and the source must supply at least that many.
            /// </summary>
            public Definition(double[] definition)
                : this()
            {
                this.SetValues(definition);
            }
        }
        
        /// <summary>
        /// Input-Class für Geometry
        /// </summary>
        public class Geometry : MDblList
        {
            public Geometry()
                : base(SIZE_GEOMETRY)
            {
            }

            public Geometry(double[] geometry)
                : this()
            {
                this.SetValues(geometry);
            }
        }

        /// <summary>
        /// Input-Class für Physical
        /// </summary>
        public class Physical : MDblList
        {
            public Physical()
                : base(SIZE_PHYSICAL)
            {
            }

            public Physical(double[] physical)
                : this()
            {
                this.SetValues(physical);
            }
        }

        /// <summary>
        /// Input-Class für acoustic_input
        /// </summary>
        public class Acoustic_input : MDblList
        {
            public Acoustic_input()
                : base(SIZE_ACOUSTIC_INPUT)
            {
            }

            public Acoustic_input(double[] acoustic_input)
                : this()
            {
                this.SetValues(acoustic_input);
            }
        }

        /// <summary>
        /// Input-Class für Parameter
        /// </summary>
        public class Parameter : MDblList
        {
            public Parameter()
                : base(SIZE_PARAMETER)
            {
            }

            public Parameter(double[] parameter)
                : this()
            {
                this.SetValues(parameter);
            }
        }

        /// <summary>
        /// Input-Class für result
        /// </summary>
        public class Result : MDblList
        {
            public Result()
                : base(SIZE_RESULT)
            {
            }

            public Result(double[] result)
                : this()
            {
                this.SetValues(result);
            }

            /// <summary>
            /// Unwraps the values array of the CYVELIN result container; both sides hold 50
            /// entries, so all of them are copied.
            /// </summary>
            public Result(CYVELIN.CYVELINDefinitions.Result result)
                : this()
            {
                this.SetValues(result.values);
            }
        }

        /// <summary>
        /// Input-Class für das Akustikergebnis
        /// </summary>
        public class Acoustic_result : MDblList
        {
            public Acoustic_result()
                : base(SIZE_ACOUSTIC_RESULT)
            {
            }

            public Acoustic_result(double[] acoustic_result)
                : this()
            {
                this.SetValues(acoustic_result);
            }
        }

        /// <summary>
        /// Output-Class für die Daten des Wärmeübertragers
        /// </summary>
        public class PWT
        {
            /// <summary>
            /// Rückgabe der Definitions-Klasse
            /// </summary>
            public Definition definition;

            public Geometry geometry;

            public Physical physical;

            public Acoustic_input Acoustic_input;

            public Parameter Parameter;

            public Result result;

            public Acoustic_result Acoustic_result;

            /// <summary>
            /// Allocates all seven lists as zero-filled, so no member of a new PWT is null even
            /// before any data is copied in.
            /// </summary>
            public PWT()
            {
                this.definition = new Definition();
                this.geometry = new Geometry();
                this.physical = new Physical();
                this.Acoustic_input = new Acoustic_input();
                this.Parameter = new Parameter();
                this.result = new Result();
                this.Acoustic_result = new Acoustic_result();
            }

            /// <summary>
            /// this() runs first and allocates empty lists; each one is then replaced by a new list
            /// whose values are copied one by one from the CYVELIN arrays. Later changes to pwt
            /// therefore do not reach this object.
            /// </summary>
            public PWT(CYVELIN.CYVELINDefinitions.PWT pwt)
                : this()
            {
                this.definition = new Definition(pwt.definition);
                this.geometry = new Geometry(pwt.geometry);
                this.physical = new Physical(pwt.physical);
                // The order of these assignments does not matter, because each list is built
                // independently from its own source array.
                this.Parameter = new Parameter(pwt.parameter);
                this.Acoustic_input = new Acoustic_input(pwt.acoustic_input);
                this.result = new Result(pwt.result);
                this.Acoustic_result = new Acoustic_result(pwt.acoustic_result);
            }
        }

        /// <summary>
        /// Holds the 1-based air states, result values and error codes produced by a PWT
        /// calculation, and turns them back into the zero-based CYVELIN form.
        /// </summary>
        public class PWTResult
        {
            /// <summary>
            /// Übergabe einer Luft-Klasse
            /// Wird im Konstruktor instanziiert
            /// </summary>
            public AIR air;

            /// <summary>
            /// Übergabe der Results-Klasse
            /// Wird im Konstruktor instanziiert
            /// </summary>
            public Result result;

            /// <summary>
            /// Übergabe der Fehlermeldungs-Klasse
            /// Wird im Konstruktor instanziiert
            /// </summary>
            public Errorcodes errorcodes;

            /// <summary>
            /// Öffentlicher Standard-Konstruktor
            /// </summary>
            public PWTResult()
            {
                // Created empty so that GetPWTAsCYVELINResult never meets a null member.
                this.air = new AIR();
                this.result = new Result();
                this.errorcodes = new Errorcodes();
            }

            /// <summary>
            /// The AIR constructor copies all eleven four-value quantities, Result copies 50 values
            /// and Errorcodes copies 12 from the CYVELIN containers.
            /// </summary>
            public PWTResult(CYVELIN.CYVELINDefinitions.PWTResult pwtResult)
                : this()
            {
                this.air = new AIR(pwtResult.air);
                this.result = new Result(pwtResult.result);
                this.errorcodes = new Errorcodes(pwtResult.errorcodes);
            }

            /// <summary>
            /// Rückgabe der Ergebnisse in Produktrechnung-Form
            /// </summary>
            /// <returns>Ergebnissklasse in Produktrechnung-Form</returns>
            public CYVELIN.CYVELINDefinitions.PWTResult GetPWTAsCYVELINResult()
            {
                // The new CYVELIN result already owns arrays of the right sizes; the assignments
                // below replace them with new arrays from GetValues. The returned object therefore
                // shares no storage with this one.
                var res = new CYVELIN.CYVELINDefinitions.PWTResult();

                // GetValues shifts each list back by one; for example, T[1..4] = 20, 21, 22, 23
                // becomes the array {20, 21, 22, 23}, and the slot at index 0 is not copied.
                res.air.Vdot_h = this.air.Vdot_h.GetValues();
                res.air.Vdot = this.air.Vdot.GetValues();
                res.air.mdot = this.air.mdot.GetValues();
                res.air.T = this.air.T.GetValues();
                res.air.x = this.air.x.GetValues();
                res.air.xliquid = this.air.xliquid.GetValues();
                res.air.h = this.air.h.GetValues();
                res.air.rho = this.air.rho.GetValues();
                res.air.p = this.air.p.GetValues();
                res.air.v = this.air.v.GetValues();
                res.air.rF = this.air.rF.GetValues();
                
                // Result yields 50 values and Errorcodes yields 12, which match the array sizes
                // the CYVELIN containers expect.
                res.result.values = this.result.GetValues();
                res.errorcodes.values = this.errorcodes.GetValues();

                return res;
            }
        }

        /// <summary>
        /// Behaves like PWT but is built from the RWT type of CYVELINDefinitions.
        /// </summary>
        public class RWT : PWT
        {
            /// <summary>
            /// The implicit PWT base constructor runs first, and the body then assigns new
            /// zero-filled lists to all seven members.
            /// </summary>
            public RWT()
            {
                this.definition = new Definition();
                this.geometry = new Geometry();
                this.physical = new Physical();
                this.Acoustic_input = new Acoustic_input();
                this.Parameter = new Parameter();
                this.result = new Result();
                this.Acoustic_result = new Acoustic_result();
            }

            /// <summary>
            /// this() runs before the body, so the lists are first allocated empty and then
            /// replaced by copies of the RWT arrays.
            /// </summary>
            public RWT(CYVELIN.CYVELINDefinitions.RWT rwt)
                : this()
            {
                this.definition = new Definition(rwt.definition);
                this.geometry = new Geometry(rwt.geometry);
                this.physical = new Physical(rwt.physical);
                this.Acoustic_input = new Acoustic_input(rwt.acoustic_input);
                this.Parameter = new Parameter(rwt.parameter);
                this.result = new Result(rwt.result);
                this.Acoustic_result = new Acoustic_result(rwt.acoustic_result);
            }
        }

        /// <summary>
        /// Behaves like PWTResult but is built from, and converts back to, the RWT result type.
        /// </summary>
        public class RWTResult : PWTResult
        {
            /// <summary>
            /// base() already creates the three members; the body then assigns new empty instances
            /// to them again.
            /// </summary>
            public RWTResult()
                : base()
            {
                this.air = new AIR();
                this.result = new Result();
                this.errorcodes = new Errorcodes();
            }

            public RWTResult(CYVELIN.CYVELINDefinitions.RWTResult rwtResult)
                : this()
            {
                this.air = new AIR(rwtResult.air);
                this.result = new Result(rwtResult.result);
                this.errorcodes = new Errorcodes(rwtResult.errorcodes);
            }

            /// <summary>
            /// Rückgabe der Ergebnisse in Produktrechnung-Form
            /// </summary>
            /// <returns>Ergebnissklasse in Produktrechnung-Form</returns>
            public CYVELIN.CYVELINDefinitions.RWTResult GetAsRWTCASERResult()
            {
                // Does the same conversion as GetPWTAsCYVELINResult but returns a
                // CYVELINDefinitions.RWTResult.
                var res = new CYVELIN.CYVELINDefinitions.RWTResult();

                res.air.Vdot_h = this.air.Vdot_h.GetValues();
                res.air.Vdot = this.air.Vdot.GetValues();
                res.air.mdot = this.air.mdot.GetValues();
                res.air.T = this.air.T.GetValues();
                res.air.x = this.air.x.GetValues();
                res.air.xliquid = this.air.xliquid.GetValues();
                res.air.h = this.air.h.GetValues();
                res.air.rho = this.air.rho.GetValues();
                res.air.p = this.air.p.GetValues();
                res.air.v = this.air.v.GetValues();
                res.air.rF = this.air.rF.GetValues();

                res.result.values = this.result.GetValues();
                res.errorcodes.values = this.errorcodes.GetValues();

                return res;
            }
        }

        /// <summary>
        /// Groups five plain MDblList objects sized by the ADB constants. Unlike the other groups
        /// it has no converting constructor and no export method, so callers fill and read it
        /// directly through the 1-based indexer.
        /// </summary>
        public class ADB
        {
            public MDblList definition;

            public MDblList geometry;

            public MDblList physical;

            public MDblList Parameter;

            public MDblList result;

            public ADB()
            {
                this.definition = new MDblList(ADB_SIZE_DEFINITION);
                this.geometry = new MDblList(ADB_SIZE_GEOMETRY);
                this.physical = new MDblList(ADB_SIZE_PHYSICAL);
                this.Parameter = new MDblList(ADB_SIZE_PARAMETER);
                this.result = new MDblList(ADB_SIZE_RESULT);
            }
        }

        /// <summary>
        /// Output-Class für die ausgehenden Luft-Daten
        /// </summary>
        public class AIR
        {
            /// <summary>
            /// Each quantity holds SIZE_AIR_VALUES = 4 values at indices 1 to 4; FRWZ_EBalance and
            /// FRWZ_EBalanceDry read and write exactly these four indices.
            /// </summary>
            public MDblList Vdot_h;
            public MDblList Vdot;
            public MDblList mdot;
            public MDblList T;
            /// <summary>
            /// Wassergehalt
            /// </summary>
            public MDblList x;
            public MDblList xliquid;
            public MDblList h;
            public MDblList rho;
            public MDblList p;
            public MDblList v;
            public MDblList rF;
            
            /// <summary>
            /// Every one of the eleven lists starts zero-filled, so Clone and the balance functions
            /// can index 1 to 4 on a fresh AIR without a null check.
            /// </summary>
            public AIR()
            {
                this.Vdot_h = new MDblList(SIZE_AIR_VALUES);
                this.Vdot = new MDblList(SIZE_AIR_VALUES);
                this.mdot = new MDblList(SIZE_AIR_VALUES);
                this.T = new MDblList(SIZE_AIR_VALUES);
                this.x = new MDblList(SIZE_AIR_VALUES);
                this.xliquid = new MDblList(SIZE_AIR_VALUES);
                this.h = new MDblList(SIZE_AIR_VALUES);
                this.rho = new MDblList(SIZE_AIR_VALUES);
                this.p = new MDblList(SIZE_AIR_VALUES);
                this.v = new MDblList(SIZE_AIR_VALUES);
                this.rF = new MDblList(SIZE_AIR_VALUES);
            }

            /// <summary>
            /// Each of the eleven source arrays must hold at least four entries, because every
            /// SetValues call reads exactly four.
            /// </summary>
            public AIR(CYVELIN.CYVELINDefinitions.AIR air)
                : this()
            {
                this.Vdot_h.SetValues(air.Vdot_h);
                this.Vdot.SetValues(air.Vdot);
                this.mdot.SetValues(air.mdot);
                this.T.SetValues(air.T);
                this.x.SetValues(air.x);
                this.xliquid.SetValues(air.xliquid);
                this.h.SetValues(air.h);
                this.rho.SetValues(air.rho);
                this.p.SetValues(air.p);
                this.v.SetValues(air.v);
                this.rF.SetValues(air.rF);
            }

            /// <summary>
            /// Erzeugung einer eigenen AIR-Klasse, die nicht-Referenz ist (CLONE)
            /// -> Aufruf von airOut = airIn
            /// Andernfalls würde airOut bei jeder Veränderung auf airIn OHNE Clone auswirken.
            /// Copy hingegen kopiert per Konstruktor die inneren Listen, statt die Zugriffspunkte zu kopieren.
            /// </summary>
            /// <created>09.01.2012</created>
            /// <returns>Eigene AIR-Klasse; keine Referenz!</returns>
            public AIR Clone()
            {
                // Erzeugung der zurückzugebenden List
                AIR res = new AIR();

                // Objekte per Copy übergeben, damit diese nicht von außen beeinflusst werden können
                res.Vdot_h = this.Vdot_h.Copy();
                res.Vdot = this.Vdot.Copy();
                res.mdot = this.mdot.Copy();
                res.T = this.T.Copy();
                res.x = this.x.Copy();
                res.xliquid = this.xliquid.Copy();
                res.h = this.h.Copy();
                res.rho = this.rho.Copy();
                res.p = this.p.Copy();
                res.v = this.v.Copy();
                res.rF = this.rF.Copy();

                return res;
            }
        }

        /// <summary>
        /// Input-Class für Control-Daten
        /// </summary>
        public class Control : MDblList
        {
            /// <summary>
            /// Holds 50 control values at indices 1 to 50.
            /// </summary>
            public Control()
                : base(SIZE_CONTROL_VALUES)
            {
            }

            /// <summary>
            /// Copies all 50 entries of the CYVELIN control container into indices 1 to 50.
            /// </summary>
            public Control(CYVELIN.CYVELINDefinitions.Control control)
                : this()
            {
                this.SetValues(control.values);
            }
        }

        /// <summary>
        /// Input-Class für Errorcodes
        /// </summary>
        public class Errorcodes : MDblList
        {
            /// <summary>
            /// Holds 12 error codes at indices 1 to 12; a new instance starts with all codes at
            /// zero.
            /// </summary>
            public Errorcodes()
                : base(SIZE_ERRORCODES_VALUES)
            {
            }

            /// <summary>
            /// Converts from the CYVELIN error code container, while the constructor below accepts
            /// a raw array; both read exactly 12 values.
            /// </summary>
            public Errorcodes(CYVELIN.CYVELINDefinitions.Errorcodes errorCodes)
                : this()
            {
                this.SetValues(errorCodes.values);
            }

            public Errorcodes(double[] errorCodes)
                : this()
            {
                this.SetValues(errorCodes);
            }
        }
        
        #endregion

        /// <summary>
        /// Groups named double values in a value type: assigning a PWTtmp copies every field, and
        /// its default value has all fields set to zero.
        /// </summary>
        public struct PWTtmp
        {
            public double Hoehe;
            public double Breite;
            public double G;
            public double Materialdicke;
            public double Plattenabstand;
            public double Plattenzahl;
            public double A_Inflow;
            public double vrefZL;
            public double vrefFL;
            public double dpZL;
            public double dpFL;
            public double A_Bypass;
            public double B_Bypass;
            public double vref_Bypass;
            public double dp_Bypass;
            public double RWZ_ZL;
            public double RWZ_FL;
            public double RWZ_ZL_DRY;
            public double RWZ_FL_DRY;
            public double cond;
            public double mcond;
            public double vrefStd;
            public double dpStd;
            public double Breite_neu;
            public double FreezingInputTemperature;
            public double dp_Bypass_FL;
            public double dp_Bypass_ZL;
            public double diffdp;
            public double dp_Erhoehung_Diffdruck;
            public double Iteration;
            public double dpBPCAPS_ZL;
            public double dpBPCAPS_FL;
        }
    }
}
