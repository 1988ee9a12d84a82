namespace CYVELIN
{
    /// <summary>
    /// Beinhaltet die Container-Klassen für den Datenaustausch mit Produktsimulation.dll
    /// </summary>
    /// <created>16.12.2011</created>
    public class CYVELINDefinitions
    {
        /// <summary>
        /// Each air quantity holds four values, one per air stream position, indexed 0 to 3 here
        /// and 1 to 4 in MDblList.
        /// </summary>
        public const int SIZE_AIR_VALUES = 4;
        /// <summary>
        /// These sizes must match the private constants in ExchangerDefinitions, because SetValues
        /// copies exactly the target length from the source array.
        /// </summary>
        public const int SIZE_ERRORCODES_VALUES = 12;
        public const int SIZE_CONTROL_VALUES = 50;
        public const int SIZE_RESULT = 50;

        /// <summary>
        /// If a size changes here, the matching constant in ExchangerDefinitions must change too,
        /// or conversion will throw IndexOutOfRangeException or quietly truncate.
        /// </summary>
        public const int SIZE_DEFINITION = 20;
        public const int SIZE_GEOMETRY = 10;
        public const int SIZE_PHYSICAL = 20;
        public const int SIZE_ACOUSTIC_INPUT = 12;
        public const int SIZE_PARAMETER = 30;
        public const int SIZE_ACOUSTIC_RESULT = 12;

        /// <summary>
        /// Beinhaltet alle Eingangsdaten der Luft, aus den Bezeichner der Matlab-Funktion extrahiert
        /// </summary>
        /// <created>16.12.2011</created>
        public class AIR
        {
            /// <summary>
            /// Every AIR array is zero-based here; conversion to MDblList moves index 0 to 1, so
            /// T[0] in this class becomes T[1] in calculation code.
            /// </summary>
            public double[] Vdot_h;
            public double[] Vdot;
            public double[] mdot;
            public double[] T;
            public double[] x;
            public double[] xliquid;
            public double[] h;
            public double[] rho;
            public double[] p;
            public double[] v;
            public double[] rF;

            public AIR()
            {
                // All arrays start at fixed length and zero-filled, so callers may fill single
                // entries without allocating.
                Vdot_h = new double[SIZE_AIR_VALUES];
                Vdot = new double[SIZE_AIR_VALUES];
                mdot = new double[SIZE_AIR_VALUES];
                T = new double[SIZE_AIR_VALUES];
                x = new double[SIZE_AIR_VALUES];
                xliquid = new double[SIZE_AIR_VALUES];
                h = new double[SIZE_AIR_VALUES];
                rho = new double[SIZE_AIR_VALUES];
                p = new double[SIZE_AIR_VALUES];
                v = new double[SIZE_AIR_VALUES];
                rF = new double[SIZE_AIR_VALUES];
            }
        }

        /// <summary>
        /// Beinhaltet alle Fehlercodes; aus den Bezeichnern der Matlab-Funktion extrahiert
        /// </summary>
        /// <created>16.12.2011</created>
        public class Errorcodes
        {
            /// <summary>
            /// Werte der Fehlercodes
            /// </summary>
            public double[] values;
            public Errorcodes()
            {
                values = new double[SIZE_ERRORCODES_VALUES];
            }

            /// <summary>
            /// val must hold at least SIZE_ERRORCODES_VALUES entries, or the loop throws
            /// IndexOutOfRangeException; extra entries are ignored. The values are copied, not
            /// referenced.
            /// </summary>
            public Errorcodes(double[] val)
                : this()
            {
                for (int i = 0; i < SIZE_ERRORCODES_VALUES; i++)
                {
                    this.values[i] = val[i];
                }
            }
        }

        /// <summary>
        /// Beinhaltet alle Steueranweisungen, aus den Bezeichner der Matlab-Funktion extrahiert
        /// </summary>
        /// <created>16.12.2011</created>
        public class Control
        {
            /// <summary>
            /// Werte der Steueranweisungen
            /// </summary>
            public double[] values;
            public Control()
            {
                values = new double[SIZE_CONTROL_VALUES];
            }

            /// <summary>
            /// val must hold at least SIZE_CONTROL_VALUES entries; shorter arrays throw and longer
            /// ones are truncated.
            /// </summary>
            public Control(double[] val)
                : this()
            {
                for (int i = 0; i < SIZE_CONTROL_VALUES; i++)
                {
                    this.values[i] = val[i];
                }
            }
        }

        /// <summary>
        /// Beinhaltet alle Ergebnisse, aus den Bezeichnern der Matlab-Funktion extrahiert
        /// </summary>
        /// <created>16.12.2011</created>
        public class Result
        {
            /// <summary>
            /// Werte der Ergebnisse
            /// </summary>
            public double[] values;
            public Result()
            {
                values = new double[SIZE_RESULT];
            }

            /// <summary>
            /// val must hold at least SIZE_RESULT entries; the values are copied.
            /// </summary>
            public Result(double[] val)
                : this()
            {
                for (int i = 0; i < SIZE_RESULT; i++)
                {
                    this.values[i] = val[i];
                }
            }
        }

        /// <summary>
        /// Beinhaltet alle Daten der Wärmeübertragereineingabe, aus den Bezeichnern der Matlab-Funktion extrahiert
        /// </summary>
        /// <created>16.12.2011</created>
        /// <changed>
        /// * 14.02.2012 : hinzugefügt: Definition, Acoustic_result
        /// * 18.02.2012 : hinzugefügt: Acoustic_input, Parameter
        /// </changed>
        public class PWT
        {
            /// <summary>
            /// Werte der Definitionen
            /// </summary>
            public double[] definition;

            /// <summary>
            /// Werte der Gebläsegeometrie
            /// </summary>
            public double[] geometry;

            /// <summary>
            /// Werte der physikalischen Daten
            /// </summary>
            public double[] physical;

            /// <summary>
            /// Werte des Akustikinputs
            /// </summary>
            public double[] acoustic_input;

            /// <summary>
            /// Werte der Parameter
            /// </summary>
            public double[] parameter;

            /// <summary>
            /// Werte der Ergebnisse
            /// </summary>
            public double[] result;

            /// <summary>
            /// Werte der Akustikergebnisse
            /// </summary>
            public double[] acoustic_result;

            /// <summary>
            /// Default-Konstruktor; muss einen default-value haben, da es eine eigene Klasse gibt, die davon abgeleitet wird
            /// </summary>
            public PWT()
            {
                // Each array gets its fixed size here; RWT inherits this constructor, so both
                // exchanger types share the same layout.
                definition = new double[SIZE_DEFINITION];
                geometry = new double[SIZE_GEOMETRY];
                physical = new double[SIZE_PHYSICAL];
                acoustic_input = new double[SIZE_ACOUSTIC_INPUT];
                parameter = new double[SIZE_PARAMETER];
                result = new double[SIZE_RESULT];
                acoustic_result = new double[SIZE_ACOUSTIC_RESULT];
            }

            /// <summary>
            /// Konstruktor mit Wertevergabe
            /// </summary>
            public PWT(double[] def, double[] geo, double[] phy, double[] ac_in, double[] par, double[] res, double[] ac_res)
                : this()
            {
                // Every source array must be at least as long as its size constant, or an
                // IndexOutOfRangeException is thrown partway, leaving earlier arrays already
                // filled.
                for (int i = 0; i < SIZE_DEFINITION; i++)
                {
                    this.definition[i] = def[i];
                }

                for (int i = 0; i < SIZE_GEOMETRY; i++)
                {
                    this.geometry[i] = geo[i];
                }

                for (int i = 0; i < SIZE_PHYSICAL; i++)
                {
                    this.physical[i] = phy[i];
                }

                for (int i = 0; i < SIZE_ACOUSTIC_INPUT; i++)
                {
                    this.acoustic_input[i] = ac_in[i];
                }

                for (int i = 0; i < SIZE_PARAMETER; i++)
                {
                    this.parameter[i] = par[i];
                }

                for (int i = 0; i < SIZE_RESULT; i++)
                {
                    this.result[i] = res[i];
                }

                for (int i = 0; i < SIZE_ACOUSTIC_RESULT; i++)
                {
                    this.acoustic_result[i] = ac_res[i];
                }
            }
        }

        /// <summary>
        /// Beinhaltet alle Daten der PWT-Ergebnisausgabe
        /// </summary>
        /// <created>16.12.2011</created>
        public class PWTResult
        {
            /// <summary>
            /// Übergabe der Luft-Klasse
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
            /// Wird im Konsktruktor instanziert
            /// </summary>
            public Errorcodes errorcodes;

            /// <summary>
            /// All members are created up front, so the calculation can write into the result
            /// without null checks.
            /// </summary>
            public PWTResult()
                : base()
            {
                this.air = new AIR();
                this.result = new Result();
                this.errorcodes = new Errorcodes();
            }
        }

        /// <summary>
        /// Beinhaltet alle Daten der RWT-Wärmeübertragereineingabe
        /// </summary>
        /// <created>16.12.2011</created>
        /// <changed>
        /// * 18.02.2012 : von (PWT) in RWT umbenannt
        /// </changed>
        public class RWT : PWT
        {
            /// <summary>
            /// Same layout as PWT; the separate type only selects the rotary calculation path in
            /// the interface.
            /// </summary>
            public RWT()
                : base() 
            {
            }

            /// <summary>
            /// Konstruktor mit Wertevergabe
            /// </summary>
            public RWT(double[] def, double[] geo, double[] phy, double[] ac_in, double[] par, double[] res, double[] ac_res)
                : base(def, geo, phy, ac_in, par, res, ac_res)
            {

            }
        }

        /// <summary>
        /// Beinhaltet alle Daten der RWT-Ergebnisausgabe
        /// </summary>
        /// <created>16.12.2011</created>
        /// <changed>
        /// * 18.02.2012 : von (PWTResult) in RWTResult umbenannt
        /// </changed>
        public class RWTResult : PWTResult
        {
            /// <summary>
            /// Same layout as PWTResult, kept as its own type for the rotary path.
            /// </summary>
            public RWTResult()
                : base()
            {
            }
        }
    }
}
