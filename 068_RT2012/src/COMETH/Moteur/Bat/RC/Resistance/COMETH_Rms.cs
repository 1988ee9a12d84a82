using COMETH.Moteur.Constantes;
using COMETH.Moteur.Bat.Inertie;
using COMETH.Moteur.Bat.Enveloppe;

namespace COMETH.Moteur.Bat.RC.Resistance
{
    /// <summary>
    /// Résistance de surface à la branche modélisant le nœud d’air en fonction du masque lointain
    /// </summary>
    internal class COMETH_Rms : COMETH_IResistance
    {
        private COMETH_Inertie m_COMETH_Inertie;
        private double m_Rms;


        // Constructeurs
        
        public COMETH_Rms()
        { 
            
        }

        ~COMETH_Rms() 
        {
        }

        /// <summary>
        /// Propriété indiquant la résistance correspondant à l’inertie quotidienne utile
        /// </summary>
        public double R
        {
            // R stays 0 until Calculer_R has run at least once, because the getter only returns
            // the value cached by that method.
            get { return m_Rms; }
        }


        /// <summary>
        /// Propriété indiquant l’inertie participant à l’inertie thermique quotidienne utile du bâtiment
        /// </summary>
        public COMETH_Inertie Inertie
        {
            get { return m_COMETH_Inertie; }
            set { m_COMETH_Inertie = value; }
        }

        /// <summary>
        /// Calcul de la capacité thermique de la résistance
        /// </summary>
        public double Calculer_H(I_COMETH_Enveloppe aEnveloppe)
        {
            // This is the conductance Amq × His, the reciprocal of what Calculer_R returns.
            // Inertie must be set first or this throws. The envelope argument is not used.
            return m_COMETH_Inertie.Amq * COMETH_Constantes.m_His;
        }


        /// <summary>
        /// Calcul de la Résistance de surface à la branche modélisant le nœud d’air en fonction du masque lointain
        /// </summary>
        public double Calculer_R(I_COMETH_Enveloppe aEnveloppe) 
        {
            // This is the reciprocal of Calculer_H's product, for example Amq = 100 and His = 3.45
            // give R ≈ 0.0029. An Amq of zero gives positive infinity rather than an exception,
            // since this is double division.
            m_Rms = 1 / (m_COMETH_Inertie.Amq * COMETH_Constantes.m_His);
            return m_Rms;
        }
  
    }
}
