/*
 * Locates a value on an ascending axis for linear interpolation: the constructor finds the
 * bracketing indices I1 and I2 and their axis values, and C is the weight of I2. Values outside
 * the axis clamp to its nearest end.
 */
namespace RE2020.Core
{
    internal class PointInterpolationTheta
    {
        public PointInterpolationTheta(double[] ipTableauValTheta, double ipThetaH)
        {
            ThetaH = ipThetaH;

            // Below the axis Theta1 takes the value itself, so C is 0 on index 0. Above the axis
            // Theta2 does, so C is 1 on the last index.
            if (ipThetaH < ipTableauValTheta[0])
            {
                I1 = 0;
                I2 = 0;
                Theta1 = ThetaH;
                Theta2 = ipTableauValTheta[0];
                return;
            }

            else if(ipThetaH > ipTableauValTheta[ipTableauValTheta.Length-1])
            {
                I1 = ipTableauValTheta.Length - 1;
                I2 = ipTableauValTheta.Length - 1;
                Theta1 = ipTableauValTheta[ipTableauValTheta.Length - 1];
                Theta2 = ThetaH;
                return;
            }
            

            // The first axis value at or above ThetaH closes the interval. For example, 10 on {2,
            // 10, 15, 20, 26} gives I1 0, I2 1 and C 1.
            for (int i = 1; i < ipTableauValTheta.Length; i++)
            {
                if (ipThetaH <= ipTableauValTheta[i])
                {
                    I1 = i - 1;
                    I2 = i;

                    Theta1 = ipTableauValTheta[I1];
                    Theta2 = ipTableauValTheta[I2];

                    return;
                }
            }
        }

        public double ThetaH { get; private set; }

        public int I1 { get; private set; }
        public double Theta1 { get; private set; }
        public int I2 { get; private set; }
        public double Theta2 { get; private set; }

        public double C { get { return (ThetaH - Theta1) / (Theta2 - Theta1); } }
    }
}
