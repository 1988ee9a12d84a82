// Brought from 046_RE2020 (Core/COMETH_Data_Baie.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System.Collections.Generic;
using System.Collections;
using COMETH.Moteur.Bat.Gestion_Ouverture;
using COMETH.Moteur.Bat.Baie;
using RT2012;

namespace COMETH
{
    /// <summary>
    /// Input data for one glazed opening. It exposes the opening's mobile protections and opening
    /// management to the NORBEMEX_Baie interface, alongside plain numeric and flag properties that
    /// carry no logic.
    /// </summary>
    public class COMETH_Data_Baie : COMETH_Data_Input_Base, NORBEMEX_Baie
    {
    
        private COMETH_Data_Protection_Mobile_Collection m_Protection_Mobile_Collection;
        private COMETH_Data_Masque_Collection m_Masque_Collection;
        private COMETH_Data_Gestion_Ouverture m_Gestion_Ouverture;

        /// <summary>
        /// Creates the child holders up front, so a new instance starts with empty collections and
        /// a default opening-management object rather than nulls. The public setters can still
        /// replace them, including with null.
        /// </summary>
        public COMETH_Data_Baie()
        {
            m_Name = "baie";
            m_Masque_Collection=new COMETH_Data_Masque_Collection();
            m_Protection_Mobile_Collection = new COMETH_Data_Protection_Mobile_Collection();
            m_Gestion_Ouverture = new COMETH_Data_Gestion_Ouverture();
        }

      
        public  int Id_Et { get; set; }  
        public  int Id_Ori { get; set; }  
        public  double Ab { get; set; }  
        public  double Uap_Vert { get; set; }  
        public  double Usp_Vert { get; set; }  
        
        public  double Uap_Horiz { get; set; }
        public double Usp_Horiz { get; set; }
        public double Bb { get; set; }  
        public  double Sw1_sp_annee { get; set; }  
        public  double Sw2_sp_annee { get; set; }  
        
        public  double Sw3_sp_annee { get; set; }  
        public double Sw1_sp_ete { get; set; }
        public double Sw2_sp_ete { get; set; }
        public double Sw3_sp_ete { get; set; }
       
        public  int[] Id_Mas { get; set; }  
        public  double Flf { get; set; }  
        public  double Tli_sp { get; set; }  
        public  double Tlid_sp { get; set; }  
        public  int Id_Gestion_Auto_PM { get; set; }  
        public  double Taux_Pass_Air_P { get; set; }  
        public  bool PM2 { get; set; }  
        public  double Rouv_Max { get; set; }  
        public  int[] Id_Protection { get; set; }  
        public  bool Prot_Ext { get; set; }  
        public  double[][] Cpr { get; set; }  
        public  E_Type_volume Type_volume { get; set; }  
        
        public  E_Type_Baie Type_Baie { get; set; }
        public COMETH_Data_Protection_Mobile_Collection Protection_Mobile_Collection
        {
            get
            {
                return m_Protection_Mobile_Collection;
            }
            set
            {
                m_Protection_Mobile_Collection = value;
            }
        }
        public COMETH_Data_Gestion_Ouverture Gestion_Ouverture {
            get
            {
                return m_Gestion_Ouverture;
            }
            set 
            { 
                m_Gestion_Ouverture = value; 
            } 
        }

        /// <summary>
        /// Copies the protection collection into a new list on every read and returns that list's
        /// enumerator. An enumerator already handed out therefore does not see later additions or
        /// removals. If Protection_Mobile_Collection was set to null, it returns null rather than
        /// an empty enumerator, so callers must check for null before calling MoveNext.
        /// </summary>
        public IEnumerator<NORBEMEX_Protection_Mobile> IProtection_Mobile_iterator
        {
            get
            {
                List<NORBEMEX_Protection_Mobile> l_List = new();
                if (m_Protection_Mobile_Collection == null)
                {
                    return null;
                }

                // The copy walks the collection by index from 0 to Count - 1. It keeps the
                // collection's order, so an empty collection gives an enumerator that yields
                // nothing.
                for (int i = 0; i < m_Protection_Mobile_Collection.Count; i++)
                {
                    l_List.Add(m_Protection_Mobile_Collection[i]);
                }
                return l_List.GetEnumerator();
            }
           
        }

        /// <summary>
        /// Interface view of the same object returned by Gestion_Ouverture. It has no setter, so
        /// replacing the object goes through Gestion_Ouverture, and it returns null if that
        /// property was set to null.
        /// </summary>
        public NORBEMEX_Gestion_Ouverture IGestion_Ouverture
        {
            get
            {
                return m_Gestion_Ouverture;
            }
        }
    }
}
