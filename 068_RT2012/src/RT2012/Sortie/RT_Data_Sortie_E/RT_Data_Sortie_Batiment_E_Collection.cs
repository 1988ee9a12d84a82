using System.Collections.Generic;
using RT2012.Extensions;
using System.Runtime.InteropServices;

namespace RT2012.Sortie.RT_Data_Sortie_E
{
    /// <summary>
    /// Réalise la collection des <see cref="RT_Data_Sortie_Batiment_E"/>.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Sortie.RT_Data_Sortie_E.RT_Data_Sortie_Batiment_E_Collection")]
    public class RT_Data_Sortie_Batiment_E_Collection: RT_Data_Base_Collection
    {

        /// <summary>
        /// Champ : Theta_Ext (24 valeurs).
        /// </summary>
        private double[] m_Theta_Ext;
        /// <summary>
        /// Champ : Isr_Horiz (24 valeurs).
        /// </summary>
        private double[] m_Isr_Horiz;
        /// <summary>
        /// Classe par défaut.
        /// </summary>
        public RT_Data_Sortie_Batiment_E_Collection()
        {
            // Each array holds 24 values. The setters below accept arrays of any length, so this
            // size holds only until a setter is called.
            m_Theta_Ext = new double[24];
            m_Isr_Horiz = new double[24];
        }
        /// <summary>
        /// Destructeur.
        /// </summary>
        ~RT_Data_Sortie_Batiment_E_Collection()
        { 
            // Clearing the references in the finalizer has no effect on reclaiming the arrays,
            // since the object is already being collected.
            m_Theta_Ext = null;
            m_Isr_Horiz = null;
        }
        /// <summary>
        /// Accesseur au champ Theta_Ext.
        /// </summary>
        public double[] Theta_Ext
        {
            get 
            {
                return m_Theta_Ext; 
            }
            set
            {
                // The array is stored by reference, so changes the caller makes to it afterwards
                // appear here.
                m_Theta_Ext = value;
            }
        }
        /// <summary>
        /// Accesseur au champ Isr_Horiz.
        /// </summary>
        public double[] Isr_Horiz
        {
            get
            {
                return m_Isr_Horiz; 
            }
            set
            {
                m_Isr_Horiz = value; 
            }
        }
        /// <summary>
        /// Accès indicé en lecture seule.
        /// </summary>
        public RT_Data_Sortie_Batiment_E this[int aIndice]
        {
            get
            {
                // The cast throws if the base list holds an element of another type.
                return (RT_Data_Sortie_Batiment_E)base.List[aIndice];
            }

        }

        /// <summary>
        /// Rajoute un item à la liste.
        /// </summary>
        /// <param name="aSortie">RT_Data_Sortie_Batiment_E.</param>
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public void Add(RT_Data_Sortie_Batiment_E aSortie)
        {
            // Duplicates and null are appended as they are.
            List.Add(aSortie);
        }
    }
}
