namespace T5_OBRIDEX_PKOM4_CLASSIC.interne.elementbase
{
#pragma warning disable 1591

    /// <summary>
    /// Une interpolation par rapport à la température doit être réalisée sur un segment défini par deux Id distincts
    /// </summary>
    /// <remarks></remarks>
    internal class PointInterpolationTheta
    {
        /// <summary>
        /// température amont ou aval à interpoler
        /// </summary>
        /// <param name="ipTableauValTheta">tableau des température des amont ou aval</param>
        /// <param name="ipThetaH">température amont ou aval</param>
        public PointInterpolationTheta(double[] ipTableauValTheta, double ipThetaH)
        {
            // The temperature array must be non-empty and in ascending order for the segment
            // search below to hold.
            this.ThetaH = ipThetaH;

            //cas des valeurs aux frontières
            if (ipThetaH < ipTableauValTheta[0])
            {
                
                // Below the first point, Theta1 is set to ThetaH, so C = 0 and the value at index
                // 0 is used with no extrapolation.
                this.I1 = 0;
                this.I2 = 0;

                this.Theta1 = ThetaH;
                this.Theta2 = ipTableauValTheta[0];
            }
            else if (ThetaH > ipTableauValTheta[ipTableauValTheta.Length - 1])
            {
                // Above the last point, Theta2 is set to ThetaH, so C = 1 and the value at the
                // last index is used.
                this.I1 = ipTableauValTheta.Length - 1;
                this.I2 = ipTableauValTheta.Length - 1;

                this.Theta1 = ipTableauValTheta[ipTableauValTheta.Length - 1];
                this.Theta2 = ThetaH;
            }
            else
            {
                // A value equal to the first point falls through to here and gives the segment 0–1
                // with C = 0. For example, on [-7, 2, 7], a value of 4.5 gives I1 = 1, I2 = 2 and
                // C = 0.5.
                for (int vlIndice = 1; vlIndice < ipTableauValTheta.Length; vlIndice++)
                {
                    if (this.ThetaH <= ipTableauValTheta[vlIndice])
                    {
                        this.I1 = vlIndice - 1;
                        this.I2 = vlIndice;
                        this.Theta1 = ipTableauValTheta[this.I1];
                        this.Theta2 = ipTableauValTheta[this.I2];
                        break;
                    }
                }
            }


        }

        /// <summary>
        /// Température connue
        /// </summary>
        public double ThetaH { get; private set; }

        /// <summary>
        /// Id de la température inférieure ou égale
        /// </summary>
        public int I1 { get; private set; }

        /// <summary>
        /// Température inférieure ou égale
        /// </summary>
        public double Theta1 { get; private set; }

        /// <summary>
        /// Id de la température supérieure ou égale
        /// </summary>
        public int I2 { get; private set; }

        /// <summary>
        /// Température supérieure ou égale
        /// </summary>
        public double Theta2 { get; private set; }

        /// <summary>
        /// Coefficient barycentrique entre Theta1 et Theta2 (pourcentage de Theta2, le poids de Theta1 étant 1-C)
        /// </summary>
        public double C
        {
            get
            {
                // This divides by zero when Theta1 equals Theta2, for example with two identical
                // consecutive points.
                return (ThetaH - Theta1) / (Theta2 - Theta1);
            }
        }


    }
#pragma warning restore 1591


}
