/*
 * Holds the input data of a centralized storage production with decentralized top-up: generation
 * position, production type, heating temperature management and constant operating temperature. It
 * also holds a collection of solar loops, a collection of decentralized tanks and one centralized
 * tank. The constructor creates both collections and creates the centralized tank only when the
 * type field equals Central at that moment. The finalizer clears the same references under the
 * same condition.
 */
using RentaRo;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using System;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Entree.Gen
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Gen.RT_Data_PCAD")]

    public class RT_Data_PCAD : RT_Data_Objet_Base
    {
        private E_Position_Gen m_Pos_Gen;

        private E_Type_PCAD m_Type_PCAD;

        private E_Type_Gestion_Chaud m_Type_Gest_Ch;

        private double m_Theta_Wm_Ch;

        private RT_Data_Boucle_Solaire_ProdCAD_Collection m_Boucle_Solaire_PCAD_Collection;

        private RT_Data_Ballon_Decentralise_Collection m_Ballon_Decentralise_Collection;

        private RT_Data_Ballon_Centralise m_Ballon_Centralise;


        [DataMember]
        [RentaRo_Property(Title = "Position de la génération en volume chauffe", Value = "0")]
        public E_Position_Gen Pos_Gen
        {
            get { return m_Pos_Gen; }
            set { m_Pos_Gen = value; }
        }

        [DataMember]
        [RentaRo_Property(Title = "Type de production stockage centralisée à appoint décentralisé", Value = "0")]
        public E_Type_PCAD Type_PCAD
        {
            get { return m_Type_PCAD; }
            set { m_Type_PCAD = value; }
        }

        [RentaRo_Group("Fonctionnement en chauffage")]
        [DataMember]
        [RentaRo_Property(Title = "Type de gestion de la température en chauffage", Value = "1")]
        public E_Type_Gestion_Chaud Type_Gestion_Chaud
        {
            get { return m_Type_Gest_Ch; }
            set { m_Type_Gest_Ch = value; }
        }

        /// <summary>
        /// The stated range is 0–100 °C with a default of 100, but the field starts at 0 until set.
        /// </summary>
        [DataMember]
        [RentaRo_Property(Title = "Température de fonctionnement pour un fonctionnement à température constante", Value = "100", Unit = "°C", Min = "0", Max = "100")]
        public double Theta_Wm_Ch
        {
            get { return m_Theta_Wm_Ch; }
            set { m_Theta_Wm_Ch = value; }
        }


        /// <summary>
        /// The three sub-object properties have no DataMember attribute, and their setters accept
        /// any instance or null.
        /// </summary>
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
        public RT_Data_Ballon_Centralise Ballon_Centralise
        {
            get { return m_Ballon_Centralise; }
            set { m_Ballon_Centralise = value; }
        }

        public RT_Data_PCAD()
        {
            m_Boucle_Solaire_PCAD_Collection = new RT_Data_Boucle_Solaire_ProdCAD_Collection();

            m_Ballon_Decentralise_Collection = new RT_Data_Ballon_Decentralise_Collection();

            // This check runs before any setter, so m_Type_PCAD still holds the enum's zero-valued
            // member. The centralized tank is created only if that member is Central; otherwise
            // Ballon_Centralise stays null until assigned. Setting Type_PCAD later neither creates
            // nor removes the tank.
            if (m_Type_PCAD == E_Type_PCAD.Central) m_Ballon_Centralise = new RT_Data_Ballon_Centralise();
        }

        ~RT_Data_PCAD()
        {
            m_Boucle_Solaire_PCAD_Collection = null;

            m_Ballon_Decentralise_Collection = null;

            if (m_Type_PCAD == E_Type_PCAD.Central) m_Ballon_Centralise = null;

        }

    }
}
