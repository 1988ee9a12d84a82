// Brought from 046_RE2020 (Core/Engine/COMETH_Protection_Mobile_Autre.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH.Moteur.Bat.Protection_Solaire;
namespace COMETH
{
    using Debug = System.Diagnostics.Debug;
    /// <summary>
    /// "Other" mobile protection, whose factors do not depend on the sun's direction. The direct,
    /// diffuse and reflected values are copies of the same inputs.
    /// </summary>
    public class COMETH_Protection_Mobile_Autre : COMETH_Objet, I_COMETH_Protection_Mobile
    {

        double m_Sw1;
        double m_Sw2;
        double m_Sw3;
        double m_Tli;
        double m_Tlid;
        int m_Id_Protection;
        double m_Sw1_Dir;
        double m_Sw2_Dir;
        double m_Sw3_Dir;
        double m_Sw1_Dif;
        double m_Sw2_Dif;
        double m_Sw3_Dif;
        double m_Sw1_Ref;
        double m_Sw2_Ref;
        double m_Sw3_Ref;
        double m_Tli_Dir;
        double m_Tlid_Dir;
        double m_Tld_Dif;
        double m_Tli_Ref;
        double m_Tlid_Ref;
        double m_Tli2;
        double m_Tlid2;
        int m_Id_Ori;


        public COMETH_Protection_Mobile_Autre(NORBEMEX_First_Protection_Mobile_Autre aPM, int aId_Ori)
        {
            Copy(aPM);
            m_Id_Ori = aId_Ori;
        }

        public double Sw1
        { get { return m_Sw1; } }

        public double Sw2
        { get { return m_Sw2; } }

        public double Sw3
        { get { return m_Sw3; } }

        public double Tli
        { get { return m_Tli; } }

        public double Tlid
        { get { return m_Tlid; } }

        public int Id_Protection
        { get { return m_Id_Protection; } }

        public double Sw1_Dir
        { get { return m_Sw1_Dir; } }

        public double Sw2_Dir
        { get { return m_Sw2_Dir; } }

        public double Sw3_Dir
        { get { return m_Sw3_Dir; } }

        public double Sw1_Dif
        { get { return m_Sw1_Dif; } }

        public double Sw2_Dif
        { get { return m_Sw2_Dif; } }

        public double Sw3_Dif
        { get { return m_Sw3_Dif; } }

        public double Sw1_Ref
        { get { return m_Sw1_Ref; } }

        public double Sw2_Ref
        { get { return m_Sw2_Ref; } }

        public double Sw3_Ref
        { get { return m_Sw3_Ref; } }

        public double Tli_Dir
        { get { return m_Tli_Dir; } }

        public double Tlid_Dir
        { get { return m_Tlid_Dir; } }

        public double Tld_Dif
        { get { return m_Tld_Dif; } }

        public double Tli_Ref
        { get { return m_Tli_Ref; } }

        public double Tlid_Ref
        { get { return m_Tlid_Ref; } }

        public double Tli2
        { get { return m_Tli2; } }

        public double Tlid2
        { get { return m_Tlid2; } }

        public void Copy(NORBEMEX_First_Protection_Mobile_Autre aPM)
        {
            m_Sw1 = aPM.Sw1;
            m_Sw2 = aPM.Sw2;
            m_Sw3 = aPM.Sw3;
            m_Tli = aPM.Tli;
            m_Tlid = aPM.Tlid;                    
            m_Id_Protection = aPM.Id_Protection;
        }

        /// <summary>
        /// Must run after Copy. Until it runs, every derived property reads 0.
        /// </summary>
        public void Calcul_Facteur_Solaire_Transmission_Lumineuse(double aAlpha_Sv = 0)
        {
            // Uniquement pour les protections mobiles Autre.
            // Il n'y a pas d'obstacle en amont de la paroi extérieure, les protections rabattues ou enroulées ne sont pas traitées dans les règles Th-BCE.

            // Valeurs des facteurs solaires directs :                                          
            m_Sw1_Dir = m_Sw1;          // sud := azimut(s) = zero
            m_Sw2_Dir = m_Sw2;          // est := azimut = 90° et l'autre cardinal sont identiques
            m_Sw3_Dir = m_Sw3;          // nord := azimut(s) = 180°
           
            // Transmission lumineuse directe ou diffuse à travers la protection mobile :
            m_Tli_Dir = m_Tli;
            m_Tlid_Dir = m_Tlid;
                       
            // Valeurs des facteurs solaires d'éclairement énergétique diffus
            // Le facteur solaire diffus est le même quelle que soit l'orientation

            m_Sw1_Dif = m_Sw1;
            m_Sw2_Dif = m_Sw2;
            m_Sw3_Dif = m_Sw3;
            m_Tld_Dif = m_Tli;
            
            // Valeurs des facteurs solaires d'éclairement énergétique réfléchi
            // le facteur solaire réfléchi est le même quelle que soit l'orientation
         
            m_Sw1_Ref = m_Sw1;
            m_Sw2_Ref = m_Sw2;
            m_Sw3_Ref = m_Sw3;

            m_Tli_Ref = m_Tli;
            m_Tlid_Ref = m_Tlid;

            // Valeurs des facteurs solaires d'éclairement énergétique pour le calcul des surchauffes
            
            m_Tli2 = 1;
            m_Tlid2 = 1;

        }

        
    }
}
