/*
 * Holds the input data of a centralised production with decentralised appoint: generator position,
 * its type, how the heating temperature is managed, and the producers it owns. Those are a
 * collection of solar loops, a collection of decentralised tanks, and at most one centralised
 * tank. The constructor always creates both collections empty. It creates the centralised tank
 * only when Type_PCAD equals CESCAI at construction time, and changing Type_PCAD later neither
 * creates nor clears that tank.
 */
using System;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Production_Stockage;
using RentaRo;

namespace RT2012.Entree.Gen
{
    [ClassInterface(ClassInterfaceType.AutoDual), ProgId("RT2012.Entree.Gen.RT_Data_PCAD")]
    public class RT_Data_PCAD : RT_Data_Objet_Base
    {
        /// <summary>
        /// Enum fields start at their zero values, because nothing here assigns them before use.
        /// </summary>
        private E_Position_Gen m_Pos_Gen;
        private E_Type_PCAD m_Type_PCAD;
        private E_Type_Gestion_Chaud m_Type_Gest_Ch;
        private double m_Theta_Wm_Ch;

        private RT_Data_Boucle_Solaire_ProdCAD_Collection m_Boucle_Solaire_PCAD_Collection;
        private RT_Data_Ballon_Decentralise_Collection m_Ballon_Decentralise_Collection;
        private RT_Data_Ballon_Centralise m_Ballon_Centralise;

        #region Données

        [DataMember()]
        [RentaRo_Property(Title = "Position de la génération en volume chauffe", Value = "0")]
        public E_Position_Gen Pos_Gen
        {
            get { return m_Pos_Gen; }

            set { m_Pos_Gen = value; }
        }


        /// <summary>
        /// Setting this only stores the value. It does not create or drop Ballon_Centralise.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Type de production stockage centralisée à appoint décentralisé", Value = "0")]
        public E_Type_PCAD Type_PCAD
        {
            get { return m_Type_PCAD; }

            set { m_Type_PCAD = value; }
        }

        [RentaRo_Group("Fonctionnement en chauffage")]
        [DataMember()]
        [RentaRo_Property(Title = "Type de gestion de la température en chauffage", Value = "1")]
        public E_Type_Gestion_Chaud Type_Gestion_Chaud
        {
            get { return m_Type_Gest_Ch; }

            set { m_Type_Gest_Ch = value; }
        }

        /// <summary>
        /// Temperature in °C for constant-temperature operation, with attribute default 100 at the
        /// top of its declared 0 to 100 range. The field itself starts at 0.
        /// </summary>
        [DataMember()]
        [RentaRo_Property(Title = "Température de fonctionnement pour un fonctionnement à température constante", Value = "100", Unit = "°C", Min = "0", Max = "100")]
        public double Theta_Wm_Ch
        {
            get { return m_Theta_Wm_Ch; }
            set { m_Theta_Wm_Ch = value; }
        }

        #endregion
        #region Producteur Collection

        public RT_Data_Boucle_Solaire_ProdCAD_Collection Boucle_Solaire_ProdCAD_Collection
        {
            get { return m_Boucle_Solaire_PCAD_Collection; }
            set { m_Boucle_Solaire_PCAD_Collection = value; }
        }

        public RT_Data_Ballon_Decentralise_Collection Ballon_Decentralise_Collection
        {
            get { return m_Ballon_Decentralise_Collection; }
            set { m_Ballon_Decentralise_Collection = value; }
        }

        /// <summary>
        /// May be null, depending on the constructor check and on later assignments.
        /// </summary>
        public RT_Data_Ballon_Centralise Ballon_Centralise
        {
            get { return m_Ballon_Centralise; }
            set { m_Ballon_Centralise = value; }
        }

        public RT_Data_PCAD()
        {
            m_Boucle_Solaire_PCAD_Collection = new RT_Data_Boucle_Solaire_ProdCAD_Collection();
            m_Ballon_Decentralise_Collection = new RT_Data_Ballon_Decentralise_Collection();
            // This runs before anything assigns m_Type_PCAD, so it compares the enum's default
            // zero value with CESCAI. Whether the tank is created therefore depends only on
            // whether CESCAI is that zero value.
            if (m_Type_PCAD == E_Type_PCAD.CESCAI)
                m_Ballon_Centralise = new RT_Data_Ballon_Centralise();
        }

        ~RT_Data_PCAD()
        {
            m_Boucle_Solaire_PCAD_Collection = null;
            m_Ballon_Decentralise_Collection = null;
            // Reads whatever Type_PCAD holds at finalisation, which may differ from its value at
            // construction.
            if (m_Type_PCAD == E_Type_PCAD.CESCAI)
                m_Ballon_Centralise = null;
        }

        #endregion

    }
}
