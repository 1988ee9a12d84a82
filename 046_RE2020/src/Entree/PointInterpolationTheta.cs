/*
 * Locates a temperature on an ascending grid for linear interpolation. I1 and I2 are the
 * surrounding indices, and C is the weight of I2, going from 0 at Theta1 to 1 at Theta2.
 */
namespace RE2020.Entree
{
    /// <summary>
    /// Classe d'interpolation nécessaire pour moteur de calcul.
    /// </summary>
    internal class PointInterpolationTheta
    {
        public PointInterpolationTheta(double[] ipTableauValTheta, double ipThetaH)
        {
            this.ThetaH = ipThetaH;
            // Below the grid both indices point at the first value and C works out to 0; above it
            // both point at the last value and C is 1. Either way the edge value is used
            // unchanged.
            if (ipThetaH < ipTableauValTheta[0])
            {
                this.I1 = 0;
                this.I2 = 0;
                this.Theta1 = ThetaH;
                this.Theta2 = ipTableauValTheta[0];
            }
            else
            {
                if (ipThetaH > ipTableauValTheta[checked(unchecked(ipTableauValTheta.Length) - 1)])
                {
                    this.I1 = checked(unchecked(ipTableauValTheta.Length) - 1);
                    this.I2 = checked(unchecked(ipTableauValTheta.Length) - 1);
                    this.Theta1 = ipTableauValTheta[checked(unchecked(ipTableauValTheta.Length) - 1)];
                    this.Theta2 = ipThetaH;
                }
                else
                {
                    // The first grid value at or above ThetaH ends the search. Example: 10 on -7,
                    // 2, 7, 20, 35 gives I1 2, I2 3 and C = 3 / 13 ≈ 0.23; exactly -7 gives I1 0,
                    // I2 1 and C 0.
                    for (int i = 1; i < ipTableauValTheta.Length; i = checked(i + 1))
                    {
                        if (ipThetaH <= ipTableauValTheta[i])
                        {
                            this.I1 = checked(i - 1);
                            this.I2 = i;
                            this.Theta1 = ipTableauValTheta[I1];
                            this.Theta2 = ipTableauValTheta[I2];
                            break;
                        }
                    }
                }
            }
        }

        public double ThetaH
        {
            get;
            private set;
        }

        public int I1
        {
            get;
            private set;
        }

        public double Theta1
        {
            get;
            private set;
        }

        public int I2
        {
            get;
            private set;
        }
        public double Theta2
        {
            get;
            private set;
        }

        public double C
        {
            get
            {
                // A NaN ThetaH matches no branch, so both thetas stay 0 and C is NaN.
                return (ThetaH - Theta1) / (Theta2 - Theta1);
            }
        }
    }
}
