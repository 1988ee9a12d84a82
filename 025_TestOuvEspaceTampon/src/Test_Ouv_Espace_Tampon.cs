/*
 * Extension engine exported through MEF that, when Run is called, passes its temperature Theta to
 * each connected upstream source whose Id_Et equals this object's Index. The host must assign Data
 * and Elements_Systeme_Connectes_Collection before Run, because Index reads Data.Index and the
 * transmission loop enumerates the system collection. Init, Initialise, Init_OnNewHour and Termine
 * only write trace lines to the console. b_therm, b_solaire and b_ecl return fixed values.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RT2012.Extensions;
using RT2012.Extensions.EspaceTampon;

using System.Collections;

using System.Xml.Serialization;
using System.ComponentModel.Composition;

namespace Test_Ouv_Espace_Tampon
{
    /// <summary>
    /// The DataType metadata holds the full type name of the data class this engine is paired with,
    /// as a string.
    /// </summary>
    [Export(typeof(IMoteur_Espace_Tampon_Extension))]
    [ExportMetadata("DataType", "Test_Ouv_Espace_Tampon.Test_Ouv_Espace_Tampon_Data")]

    class Test_Ouv_Espace_Tampon :  Moteur_Object_Base, IMoteur_Espace_Tampon_Extension
    {
        protected IList<IMoteur_Element_Enveloppe_Connecte_EspaceTampon> m_Elements_Enveloppe_Connectes_Collection;
        private IList<IMoteur_Element_Systeme_Connecte_Espace_Tampon> m_Elements_Systeme_Connectes_Collection;

        /// <summary>
        /// Starts at 25 and nothing in this class changes it, so Theta and every Theta_ET written
        /// by Run are 25.
        /// </summary>
        private double m_Theta=25;

        public Test_Ouv_Espace_Tampon()
        {

        }

        ~Test_Ouv_Espace_Tampon()
        {
            m_Elements_Enveloppe_Connectes_Collection = null;
            m_Elements_Systeme_Connectes_Collection = null;
            Paroi_Ext_Espace_Tampon_Collection = null;
        }

        public NORBEMEX_Data_Espace_Tampon Data { get; set; }

        public void Init()
        {
            System.Console.WriteLine("initialisation");
        }

        public void Run()
        {
            System.Console.WriteLine("Run");
            Transmet_Theta_To_Source_Amont();
        }
        protected void Transmet_Theta_To_Source_Amont()
        {
            foreach (IMoteur_Element_Systeme_Connecte_Espace_Tampon  el_syst in m_Elements_Systeme_Connectes_Collection)     // PlugOut
            {
                // Both tests are needed, since Id_Et exists only on upstream sources and the match
                // limits updates to sources tied to this buffer space. For example, with
                // Data.Index 3, a source with Id_Et 3 receives 25 and a source with Id_Et 4 is
                // left unchanged.
                if (el_syst is IMoteur_Source_Amont && (el_syst as IMoteur_Source_Amont).Id_Et == Index)
                {
                    (el_syst as IMoteur_Source_Amont).Theta_ET = m_Theta;
                    System.Console.WriteLine("Transmission de la température à la source amont" + (el_syst as IMoteur_Source_Amont).Index);
                }

            }
        }


        public void Initialise()
        {
            System.Console.WriteLine("initialisation extension");
        }

        public void Init_OnNewHour(object sender, EventArgs e)
        {
            System.Console.WriteLine("initialisation horaire");
        }


        public void Termine(object sender, EventArgs e)
        {
            System.Console.WriteLine("terminer");
        }


        public double Theta
        {
            get { return m_Theta; }
        }

        public double b_therm
        {
            get { return 0.8; }
        }

        public double b_solaire
        {
            get {  return 0.9; }
        }

        public double b_ecl
        {
            get { return 0.7; }
        }

        public IList<IMoteur_Element_Enveloppe_Connecte_EspaceTampon> Elements_Enveloppe_Connectes_Collection
        {
            get { return m_Elements_Enveloppe_Connectes_Collection; }
            set { m_Elements_Enveloppe_Connectes_Collection = value; }
        }

        public IList<IMoteur_Element_Systeme_Connecte_Espace_Tampon> Elements_Systeme_Connectes_Collection
        {
            get { return m_Elements_Systeme_Connectes_Collection; }
            set { m_Elements_Systeme_Connectes_Collection = value; }
        }

        public IMoteur_Paroi_Ext_Espace_Tampon_Collection Paroi_Ext_Espace_Tampon_Collection { get; set; }


        /// <summary>
        /// This Index hides the base-class Index backed by m_Id and reads Data.Index instead, so
        /// reading it throws if Data has not been assigned.
        /// </summary>
        public int Index
        {
            get
            {
               return Data.Index; 
            }
        }
    }
}
