using System;
using RT2012.Extensions;
using RentaRo;
using System.Linq;
using static WELVILIN.WELVILIN_Data;

namespace WELVILIN
{
public class generateur_PAC
{
    [System.Xml.Serialization.XmlIgnore]
    public String Name
    {
        get;
        set;
    }
    [System.Xml.Serialization.XmlIgnore]
    public int Index
    {
        get;
        set;
    }
    /// <summary>
    /// Nombre de fois le générateur PAC est dimensionné dans l'installation thermique
    /// </summary>
    [System.Xml.Serialization.XmlIgnore]
    public int Rdim
    { get; set; }
    /// <summary>
    /// Type de fonctionnement du générateur (ECS)
    /// </summary>
    [RentaRo.RentaRo_Property(Title = "Id_Fou_Gen")]
    [System.Xml.Serialization.XmlIgnore]
    public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
    {
        get
        {
            return RT_Types_Fonctionnements_Generateur.ECS;
        }
    }
    /// <summary>
    /// <para>Type de système thermo utilisé pour produire l'ECS</para>
    /// </summary>
    [System.Xml.Serialization.XmlIgnore]
    public WELVILIN_Data.E_Systeme_Thermo_Ecs Sys_Thermo_ECS
    { get; set; }


    /// <summary>
    /// Puissance électrique du ventilateur à prendre en compte si le générateur est une PAC gainable
    /// </summary>
    [System.Xml.Serialization.XmlIgnore]
    public double Pvent_gaine


    { get; set; }


    /// <summary>
    /// <para>Niveau de priorité de l'utilisation de la machine - Explication : La machine peut desservir l'ECS et le chauffage, le CEP ayant un niveau de priorité de 1. Pour d'avantage de précision, repérez le avec un chiffre croissant [nb : la valeur 1 est le max pour cet attribut]</para>
    /// </summary>
    [RentaRo.RentaRo_Property(Title = "Priorité ECS", Unit = "-", Min = "1", Max = "+infini")]
    [System.Xml.Serialization.XmlIgnore]
    public int Idpriorite_Ecs
    { get; set; }


    /// <summary>
    /// Type du fonctionnement du compresseur
    /// </summary>
    [System.Xml.Serialization.XmlIgnore]
    public WELVILIN_Data.E_Fonctionnement_Comp Fonc_compr
    { get; set; }


    /// <summary>
    /// Type de fluide aval restitué par l'échangeur
    /// </summary>
    [RentaRo.RentaRo_Property(Title = "Fluide aval : eau")]
    [System.Xml.Serialization.XmlIgnore]
    public E_Id_Fluide Id_Fl_Aval
    { get { return E_Id_Fluide.Eau; } }


    /// <summary>
    ///  L'espace tampon où le generateur est installé
    /// </summary>
    [RentaRo.RentaRo_Link(Title = "Identifiant de l'espace tampon", Link = "projet/batiment/espace_tampon")]
    [System.Xml.Serialization.XmlIgnore]
    public int Id_espace_tampon
    {
        get;
        set;
    }


    /// <summary>
    /// les températures de sorties du fluide auxiliaire côté aval de l'échangeur
    /// </summary>

    internal double[] Val_Temp_Aval; //extrait de la matricie de performance


    /// <summary>
    /// les températures d'entrée du fluide xauxiliaire côté amont de l'échangeur
    /// </summary>

    internal double[] Val_Temp_Amont; //extrait de la matricie de performance

    [System.Xml.Serialization.XmlIgnore]
    public int lChoix_Temps_Aval_airambiant;
    [System.Xml.Serialization.XmlIgnore]
    public int lChoix_Temps_Amont_airambiant;
    [System.Xml.Serialization.XmlIgnore]
    public int lChoix_Temps_Aval_air;
    [System.Xml.Serialization.XmlIgnore]
    public int lChoix_Temps_Amont_air;

    double Val_util_max;

 
    /// <summary>
    /// <para>Interface utilisateur</para>
    /// <para>Matrice du coefficient de performance</para>
    /// <para>-7:7</para>
    /// <para>0:60</para>
    /// </summary>
    [System.Xml.Serialization.XmlIgnore]
    public double[,] ValCOP
    { get; set; }

    /// <summary>
    /// Matrice de performance COP établie à partir des données saisies utilisateur et par défaut Code( 0 1 2 4...) En avançant dans le codage plus les données sont pertinantes)
    /// </summary>
    internal double[,] Matrice_Performances;



    /// <summary>
    /// <para>Interface utilisateur</para>
    /// <para>Matrice de la puissance absorbée en fonctionnement à pleine puissance en W</para>
    /// <para>-7:7</para>
    /// <para>0:60</para>
    /// </summary>
    [System.Xml.Serialization.XmlIgnore]
    public double[,] ValPabs
    { get; set; }



    /// <summary>
    /// matrice de la puissance absorbée établie à partir des données saisies utilisateur et par défaut Code( 0 1 2 4...) En avançant dans le codage plus les données sont pertinantes)
    /// </summary>
    internal double[,] Matrice_Puissance_Absorbee_Pleine_Charge;


    /// <summary>
    /// <para>Interface utilisateur</para>
    /// <para>Coefficient de correction utiliser pour les matrices COP et Pabs </para>
    /// <para>-7:7</para>
    /// <para>0:60</para>
    /// </summary>
    [System.Xml.Serialization.XmlIgnore]
    public double[,] ValCOR
    { get; set; }



    /// <summary>
    /// <para>Interface utilisateur</para>
    /// <para>Choix Statut des valeurs déclarés </para>
    /// </summary>
    [System.Xml.Serialization.XmlIgnore]
    public E_Valeur_Declaree_Def Statut_val_pivot
    { get; set; }



    /// <summary>
    ///  <para>Interface utilisateur</para>
    /// <para>Valeur du couple PABS et COP sur une machine pivot</para>
    /// <para>-7:1</para>
    /// </summary>
    [System.Xml.Serialization.XmlIgnore]
    public double ValCOP_pivot
    { get; set; }



    /// <summary>
    /// <para>Interface utilisateur</para>
    ///  <para>Valeur du couple PABS et COP sur une machine pivot</para>
    /// <para>-7:5500</para>
    /// </summary>
    [System.Xml.Serialization.XmlIgnore]
    public double ValPabs_pivot
    { get; set; }



    /// <summary>
    /// <para>Interface utilisateur</para>
    /// <para>Type Statut des données utilisé</para>
    /// </summary>
    [System.Xml.Serialization.XmlIgnore]
    public E_Ex_Valeur_Certifiee Statut_donnees
    { get; set; }



    /// <summary>
    /// <para>Interface utilisateur</para>
    /// <para>Limite de fonctionnement</para>
    /// <para>-40:50</para>
    /// </summary>
    [System.Xml.Serialization.XmlIgnore]
    public double Lim_Theta
    { get; set; }

    /// <summary>
    /// <para>Interface utilisateur</para>
    /// <para>Température minimale de l'air amont acceptable</para>
    /// <para>-inf:30</para>
    /// </summary>
    [System.Xml.Serialization.XmlIgnore]
    public double Theta_min_am
    { get; set; }

    /// <summary>
    /// <para>Interface utilisateur</para>
    /// <para>Température maximale de l'air aval acceptable</para>
    /// <para>-20:inf</para>
    /// </summary>
    [System.Xml.Serialization.XmlIgnore]
    public double Theta_max_av
		
    { get; set; }


    /// <summary>
    /// <para>Interface utilisateur</para>
    /// <para>Statut continu</para>
    /// </summary>
    [System.Xml.Serialization.XmlIgnore]
    public E_Valeur_Certifiee_Justifiee_Def Statut_Fonctionnement_Continu
    { get; set; }



    /// <summary>
    /// <para>Interface utilisateur</para>
    /// <para>Coefficient de correction pour la puissance absorbée à charge minimale de continus dans le cas d'un fonctionnement en compresseur MARCHE ARRET Ou ==> 1</para>
    /// <para>0:1</para>
    /// </summary>
    [System.Xml.Serialization.XmlIgnore]
    public double Ccp_LRcontmin
    {
        get;
        set;
    }



    /// <summary>
    /// <para>Interface utilisateur</para>
    /// <para>Part la plus basse des charges partielles continues</para>
    /// <para>0.1:1</para>
    /// </summary>
    [System.Xml.Serialization.XmlIgnore]
    public double LR_contmin
    {
        get;
        set;
    }




    /// <summary>
    /// <para>Interface utilisateur</para>
    /// <para>Choix du type de statut de valeur (certifiée, justifiée, défaut)</para>
    /// </summary>
    [System.Xml.Serialization.XmlIgnore]
    public E_Valeur_Certifiee_Justifiee_Def Statut_Taux
    { get; set; }

    /// <summary>
    /// <para>Interface utilisateur</para>
    /// <para>Perte énergétique en cas d'arrêt de la POMPE A CHALEUR</para>
    /// <para>0:0.1</para>
    /// </summary>
    [System.Xml.Serialization.XmlIgnore]
    public double Taux
    {
        get;
        set;

    }




    /// <summary>
    /// <para>Résultat</para>
    /// <para>Puissance due au besoin de production [W].</para>
    /// </summary>
    [System.Xml.Serialization.XmlIgnore]
    public double Pfou
    {
        get;
        private set;
    }



    /// <summary>
    ///  <para>Résultat</para>
    /// <para>Puissance minimale fournie par le générateur d'appoint due aux pertes du système [W].</para>
    /// </summary>
    [System.Xml.Serialization.XmlIgnore]
    public double Qrest
    {
        get;
        private set;
    }




    /// <summary>
    /// <para>Résultat</para>
    /// <para>Taux de fonctionnement à charge partielle de la pompe à chaleur</para>
    /// </summary>
    [System.Xml.Serialization.XmlIgnore]
    public double T_charge
    {
        get;
        private set;
    }





    /// <summary>
    /// <para>Résultat</para>
    /// <para>Consommation d'énergie électrique du générateur pour l'ECS</para>
    /// </summary>
    [System.Xml.Serialization.XmlIgnore]
    public RT_Consommations_Energies Q_Cef_Ecs
    {
        get;
        private set;
    }



    /// <summary>
    ///  <para>Résultat</para>
    /// <para>Puissance électrique  auxiliaire(hors chauffage) nécessaire au bon fonctionnement du générateur  </para>
    /// </summary>
    [System.Xml.Serialization.XmlIgnore]
    public double Wauxpro
    {
        get;
        private set;
    }





    /// <summary>
    /// <para>Résultat</para>
    /// <para>Coefficient de performance moyen (pondéré sur les besoins de la période) -correspond au paramètre atEFFprop dans pacAPL</para>
    /// </summary>
    [System.Xml.Serialization.XmlIgnore]
    public double COP_eff
    {
        get;
        private set;
    }


    /// <summary>
    /// <para>Chaleur rejetée par  l'évaporateur vers l'espace de dessouffrage- correspond au paramètre RECUPprop dans pacAPL</para>
    /// </summary>
    [System.Xml.Serialization.XmlIgnore]
    public double PHI_rejet
    {
        get;
        private set;
    }


    [System.Xml.Serialization.XmlIgnore]
    public double Pfou_pc
    {
        get;
        private set;
    }



    [System.Xml.Serialization.XmlIgnore]
    public double Pabs_pc
    {
        get;
        private set;
    }


    [System.Xml.Serialization.XmlIgnore]
    public double COP_pc
    {
        get;
        private set;
    }


    [System.Xml.Serialization.XmlIgnore]
    public double Pfou_LR
    {
        get;
        private set;
    }


    [System.Xml.Serialization.XmlIgnore]
    public double Pabs
    {
        get;
        private set;
    }



    internal int i_T_av_1
    {
        get;
        set;
    }

    internal int i_T_av_2
    {
        get;
        set;
    }


    internal int i_T_am_1
    {
        get;
        set;
    }

    internal int i_T_am_2
    {
        get;
        set;
    }


    internal double T_av_1
    {
        get;
        set;
    }

    internal double T_av_2
    {
        get;
        set;
    }


    internal double T_am_1
    {
        get;
        set;
    }

    internal double T_am_2
    {
        get;
        set;
    }

    internal double C_Tam
    {
        get;
        private set;
    }

    internal double C_Tav
    {
        get;
        private set;
    }

    internal double theta_amont
    {
        get;
        set;
    }
    #region PAC air extérieur eau chaude  et froide 



    /// <summary>
    /// CONSTRUCTEUR
    /// </summary>
    public generateur_PAC()
    {
        // ValCOP is allocated 7x6 here, matching the columns indexed when the tables are built.
        Q_Cef_Ecs = new RT_Consommations_Energies();
        ValCOP = new double[7, 6];
    }

    internal void Initialize()
    {
        if (Sys_Thermo_ECS == E_Systeme_Thermo_Ecs.Pac_air_exterieur_eau)
        {

            // Val_util_max caps the default COP: 2.7 for external air and 3.2 for ambient air.
            Val_util_max = 2.7;
            // The external-air tables are built by the shared preprocessing tool. Only the
            // ambient-air variant is built in this class.
            Outils_Prepro_Generateur.InstancePartagee.Create_Matrices_Pac_air_exterieur_eau_Ecs(Name , (int)Statut_donnees, (int)Statut_val_pivot, ValPabs_pivot, ValCOP_pivot, Val_util_max, ValPabs, ValCOP, ValCOR, ref Val_Temp_Amont, ref Val_Temp_Aval, ref Matrice_Performances, ref Matrice_Puissance_Absorbee_Pleine_Charge, lChoix_Temps_Aval_air, lChoix_Temps_Amont_air);
        }
        else if (Sys_Thermo_ECS == E_Systeme_Thermo_Ecs.Pac_air_ambiant_eau)
        {
            Val_util_max = 3.2;            
            Create_Matrices_Pac_air_ambiant_eau_Ecs(Name, (int)Statut_donnees, (int)Statut_val_pivot, ValPabs_pivot, ValCOP_pivot, Val_util_max, ValPabs, ValCOP, ValCOR, ref Val_Temp_Amont, ref Val_Temp_Aval, ref Matrice_Performances, ref Matrice_Puissance_Absorbee_Pleine_Charge);
        }


        //détermination des conditions de fonctionnement à charge minimale du compresseur

        if (Statut_Fonctionnement_Continu == E_Valeur_Certifiee_Justifiee_Def.Valeur_Par_Defaut)
        {
            LR_contmin = 1;
            Ccp_LRcontmin = 1;
        }
        else if (Statut_Fonctionnement_Continu == E_Valeur_Certifiee_Justifiee_Def.Valeur_Justifiee)
        {
            if (Fonc_compr == E_Fonctionnement_Comp.Fonctionnement_cycle_marche_arret_compresseur)
            {

                LR_contmin = 1;
                Ccp_LRcontmin = 1;
            }
            else
            {
                // Justified values get a safety margin: 0.05 is added to the lowest continuous
                // load and the correction is reduced by 10 %. This changes the property in place,
                // so Initialize must run only once per instance.
                LR_contmin = LR_contmin + 0.05;
                Ccp_LRcontmin = 0.9 * Ccp_LRcontmin;
            }
        }
        else
        {
            if (Fonc_compr == E_Fonctionnement_Comp.Fonctionnement_cycle_marche_arret_compresseur)
            {

                LR_contmin = 1;
                Ccp_LRcontmin = 1;
            }
        }
        // Default standby loss is 2 % of the full-load absorbed power at the pivot cell. Justified
        // values are raised by 10 %, which is also applied again on each call.
        if (Statut_Taux == E_Valeur_Certifiee_Justifiee_Def.Valeur_Par_Defaut)
        {
            Taux = 0.02;
        }



        else if (Statut_Taux == E_Valeur_Certifiee_Justifiee_Def.Valeur_Justifiee)
        {
            Taux = 1.1 * Taux;
        }
    }

    // Caractéristiques techniques issues du tableau incrémenté du coefficient de sécurité RT
    // b- Caractéristiques techniques sur quelques plages de fonctionnement fournies par le fabriquant
    /* Caractéristiques techniques issues du tableau incrémenté du coefficient de sécurité RT
    Caractéristiques techniques sur quelques plages de fonctionnement fournies par le fabriquant
    [ Val_Temp_amont: températures d'entrée d'air extérieur en 6 x 1]
    [ Val_Temp_Aval: températures_de_sorties_eau_chaude en 7 x 1]
    [ Matrice_Performances: matrice des performances de l'équipement en 7 x 6]
    [Matrice_Puissance: matrice des puissances consommées par l'équipement en 7 x 6]*/

    private void Create_Matrices_Pac_air_ambiant_eau_Ecs(string Name , int Statut_donnees ,int  Statut_val_pivot, double ValPabs_pivot, double ValCOP_pivot, double Val_util_max, double[,] _ValPabs, double[,] _ValCOP, double[,] _ValCOR, ref double[] Val_Temp_Amont, ref double[] Val_Temp_Aval, ref double[,] Matrice_Performances, ref double[,] Matrice_Puissance_Absorbee_Pleine_Charge ) 
    {

        //PAC air ambiant - eau chaude

        double k0 = 1.2;  /// coefficient de reduction applique  au COP pivot pour variation de la  température d'eau chaude entre 7°C et 12°C
        double k1 = 1.4;/// coefficient de reduction applique  au COP pivot pour variation de la  température d'eau chaude entre 7°C et 18°C
        double k2 = 0.8; /// coefficient de reduction applique  au COP pivot pour variation de la  température d'eau chaude entre 7°C et 35°C
        double k3 = 1.6;/// coefficient de reduction applique  au COP pivot pour variation de la  température d'eau chaude entre 7°C et 30°C
        double k4 = 0.6;/// coefficient de reduction applique  au COP pivot pour variation de la  température d'eau chaude entre 7°C et 40°C
        double k5 = 1.8;/// coefficient de reduction applique  au COP pivot pour variation de la  température d'air ambiant  de 7°C à 15 °C
       

        //définition des valeurs de températures des fluides amont et aval => interfaces utilisateurs
        Val_Temp_Amont = new double[] { 5, 10, 15, 20, 25, 30 };
        Val_Temp_Aval = new double[] { 5, 15, 25, 35, 45, 55, 65 };
        
        //création des vecteurs des valeurs ECS_Indus situés en première colonne des matrices COP,Pabs
      
        double[] Temps_Aval_ECS = Outils_Prepro_Generateur.InstancePartagee.extractTemps_Aval_Air_Ambiant_Eau_Ecs(lChoix_Temps_Aval_airambiant);
        double[] Temps_Amont = Outils_Prepro_Generateur.InstancePartagee.extractTemps_Amont_Air_Ambiant_Eau_Ecs(lChoix_Temps_Amont_airambiant);
        //vérifie définit un critère sur la validité des valeurs des matrcies d'entrée
        Outils_Prepro_Generateur.InstancePartagee.checkValeursDefauts(ValCOP, Val_Temp_Aval, Val_Temp_Amont, Temps_Aval_ECS, Temps_Amont);

        // The first call above repeats this check and its result is discarded. Only these three
        // calls can reject the input.
        if (!Outils_Prepro_Generateur.InstancePartagee.checkValeursDefauts(ValCOP, Val_Temp_Aval, Val_Temp_Amont, Temps_Aval_ECS, Temps_Amont))
        {
            throw new System.ArgumentException(" Certaines valeurs de la matrice COP en dehors de celles nécessaires ne sont pas nulles", "ValCOP");            

        }
        if (!Outils_Prepro_Generateur.InstancePartagee.checkValeursDefauts(ValPabs, Val_Temp_Aval, Val_Temp_Amont, Temps_Aval_ECS, Temps_Amont))
        {

            throw new System.ArgumentException(" Certaines valeurs de la matrice Pabs en dehors de celles nécessaires ne sont pas nulles", "ValPabs");      
           
        }
        if (!Outils_Prepro_Generateur.InstancePartagee.checkValeursDefauts(ValCOR, Val_Temp_Aval, Val_Temp_Amont, Temps_Aval_ECS, Temps_Amont))
        {

            throw new System.ArgumentException(" Certaines valeurs de la matrice COR en dehors de celles nécessaires ne sont pas nulles", "ValCOR");      
           
        }
        // coefficients obtenus  par estimation par rapport à  la machine pivot  (mesures CSTB)
        double k12 = 1.1;    /// coefficient d'amplification applique  au COP pivot pour variation de la  température d'eau froide entre 7°C et 18°C
        double k7d = 0.9;/// coefficient d'amplification applique  au COP pivot pour variation de la  température d'eau chaude entre 7°C et 7°C
        double k8 = 1.2; /// coefficient d'amplification applique  au COP pivot pour variation de la  température d'eau chaude entre 7°C et 45°C
        double k9 = 1.3;/// coefficient d'amplification applique  au COP pivot pour variation de la  température d'eau chaude entre 7°C et 55°C
        double k10 =0.8;/// coefficient d'amplification applique  au COP pivot pour variation de la  température d'eau chaude entre 7°C et 65°C
     

        
        //déclaration des matrices servant à parcourir besoin de calcul du COP
        Matrice_Performances = new double[7, 6];
        Matrice_Puissance_Absorbee_Pleine_Charge = new double[7, 6];


        // Statut_donnees 1 uses the tabulated values. COR 1 keeps a cell as it is, COR 2 reduces
        // it by 10 %, and any other COR value clears the cell so it is filled with a default
        // below.
        if (Statut_donnees == 1)// valeur tabulées souhaitées
        {

            for (int j = 0; j < 6; j++) /// j : indice colonnes
            {
                for (int i = 0; i < 7; i++) ///i: indice lignes
                {
                    if (_ValCOR[i, j] == 1)
                    { // cas où l'utilisateur a choisi utiliser les valeurs incluant les coefficients de sécurité (1)
                        Matrice_Performances[i, j] = _ValCOP[i, j];
                    }
                    else if (_ValCOR[i, j] == 2)
                    {
                        Matrice_Performances[i, j] = 0.9 * _ValCOP[i, j]; // cas où l'utilisateur a choisi utiliser les valeurs sans les coefficients de sécurité (2)
                    }
                    else
                        Matrice_Performances[i, j] = 0;
                }
            }
        }

        //--------------------------chargement de la Matrice des performaances par défaut------------------///

        if (Statut_donnees == 2)//par défaut
        {
            if (Statut_val_pivot == 1)
            {
                // Default pivot: the COP at cell [4,2] is 80 % of the declared pivot, capped at
                // Val_util_max. Example: a pivot of 4 with a cap of 3.2 gives min(3.2, 3.2) = 3.2.
                double result = Math.Min(0.8 * ValCOP_pivot, Val_util_max);
                Matrice_Performances[4, 2] = result;
            }
            else if (Statut_val_pivot == 2)
            {
                double result = 0.8 * Val_util_max;
                Matrice_Performances[4, 2] = result;
            }

        }


        // Column 2 is completed from the pivot cell [4,2] with fixed ratios. Every row is tested
        // on the built matrix.
        if (Matrice_Performances[0, 2] == 0)
        {
            Matrice_Performances[0, 2] = Matrice_Performances[4, 2] * k5;
        }
        else
        { Matrice_Performances[0, 2] = Matrice_Performances[0, 2]; }

        if (Matrice_Performances[1, 2] == 0)
        {
            Matrice_Performances[1, 2] = Matrice_Performances[4, 2] * k3;
        }
        else
        { Matrice_Performances[1, 2] = Matrice_Performances[1, 2]; }
        if (Matrice_Performances[2, 2] == 0)
        {
            Matrice_Performances[2, 2] = Matrice_Performances[4, 2] * k1;
        }
        else
        { Matrice_Performances[2, 2] = Matrice_Performances[2, 2]; }
        if (Matrice_Performances[3, 2] == 0)
        {
            Matrice_Performances[3, 2] = Matrice_Performances[4, 2] * k0;
        }
        else
        { Matrice_Performances[3, 2] = Matrice_Performances[3, 2]; }
        if (Matrice_Performances[5, 2] == 0)
        {
            Matrice_Performances[5, 2] = Matrice_Performances[4, 2] * k2;
        }
        else
        { Matrice_Performances[5, 2] = Matrice_Performances[5, 2]; }
        if (Matrice_Performances[6, 2] == 0)
        {
            Matrice_Performances[6, 2] = Matrice_Performances[4, 2] * k4;
        }
        else
        { Matrice_Performances[6, 2] = Matrice_Performances[6, 2]; }

        // Each row is then extended across the air columns from its column-2 value. This must run
        // after column 2 is complete.
        for (int w = 0; w < 7; w++)
        {
            if (Matrice_Performances[w, 0] == 0)
            {
                Matrice_Performances[w, 0] = Matrice_Performances[w, 2] * k10;
            }
            else
            { Matrice_Performances[w, 0] = Matrice_Performances[w, 0]; }
            if (Matrice_Performances[w, 1] == 0)
            {

                Matrice_Performances[w, 1] = Matrice_Performances[w, 2] * k7d;
            }
            else
            { Matrice_Performances[w, 1] = Matrice_Performances[w, 1]; }
            if (Matrice_Performances[w, 3] == 0)
            {
                Matrice_Performances[w, 3] = Matrice_Performances[w, 2] * 1.1;
            }
            else
            { Matrice_Performances[w, 3] = Matrice_Performances[w, 3]; }
            if (Matrice_Performances[w, 4] == 0)
            {
                Matrice_Performances[w, 4] = Matrice_Performances[w, 2] * k8;
            }
            else
            { Matrice_Performances[w, 4] = Matrice_Performances[w, 4]; }
            if (Matrice_Performances[w, 5] == 0)
            {
                Matrice_Performances[w, 5] = Matrice_Performances[w, 2] * k9;
            }
            else
            { Matrice_Performances[w, 5] = Matrice_Performances[w, 5]; }
        }


        // coefficients obtenus  par estimation par rapport à  la machine pivot  (mesures CSTB)
         k7d = 1.1;    /// coefficient d'amplification applique  au Pabs pivot pour variation de la  température d'eau froide entre 7°C et 7°C
        k12 = 1.2; /// coefficient d'amplification applique  au Pabs pivot pour variation de la  température d'eau chaude entre 7°C et 12°C
        k0 = 0.9;/// coefficient d'amplification applique  au Pabs pivot pour variation de la  température d'eau chaude entre 7°C et 18°C
        k8 = 1.3;/// coefficient d'amplification applique  au Pabs pivot pour variation de la  température d'eau chaude entre 7°C et 35°C
        k3 = 0.8;/// coefficient d'amplification applique  au Pabs pivot pour variation de la  température d'eau chaude entre 7°C et 30°C
        k9 = 1.4; /// coefficient d'amplification applique  au Pabs pivot pour variation de la  température d'eau chaude entre 7°C et 45°C
        k4 =   1.05;/// coefficient d'amplification applique  au Pabs pivot pour variation de la  température d'eau chaude entre 7°C et 55°C
        k1= 0.95; /// coefficient d'amplification applique  au Pabs pivot pour variation de la  température d'eau chaude entre 7°C et 65°C
        k10 = 1.1; /// coefficient d'amplification applique  au Pabs pivot pour variation de la  température d'eau chaude entre 7°C et 12°C       
        k5  =   1.15;/// coefficient d'amplification applique  au Pabs pivot pour variation de la  température d'air ambiant entre 7°C et 15 °C
        double k6 = 0.9; /// coefficient d'amplification applique  au Pabs pivot pour variation de la  température d'air ambiant entre 7°C et 7°C




        //Définition des valeurs de puissance absorbées saisies par l'utilisateur  
        Matrice_Puissance_Absorbee_Pleine_Charge[4, 2] = _ValPabs[4, 2] * 1000;


        //Définition des valeurs de puissance absorbées par défaut en cas de REA ou systeme PERENE
        if (_ValPabs[0, 2] == 0)
        {
            Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] = _ValPabs[4, 2] * k9 * 1000;
        }
        else
        { Matrice_Puissance_Absorbee_Pleine_Charge[0, 2] = _ValPabs[0, 2] * 1000; }
        if (_ValPabs[1, 2] == 0)
        {
            Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] = _ValPabs[4, 2] * k8 * 1000;
        }
        else
        { Matrice_Puissance_Absorbee_Pleine_Charge[1, 2] = _ValPabs[1, 2] * 1000; }
        if (_ValPabs[2, 2] == 0)
        {
            Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] = _ValPabs[4, 2] * k12 * 1000;
        }
        else
        { Matrice_Puissance_Absorbee_Pleine_Charge[2, 2] = _ValPabs[2, 2] * 1000; }
        if (_ValPabs[3, 2] == 0)
        {
            Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] = _ValPabs[4, 2] * k7d * 1000;
        }
        else
        { Matrice_Puissance_Absorbee_Pleine_Charge[3, 2] = _ValPabs[3, 2] * 1000; }
        if (_ValPabs[5, 2] == 0)
        {
            Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] = _ValPabs[4, 2] * k0 * 1000;
        }
        else
        { Matrice_Puissance_Absorbee_Pleine_Charge[5, 2] = _ValPabs[5, 2] * 1000; }
        if (_ValPabs[6, 2] == 0)
        {
            Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] = _ValPabs[4, 2] * k2 * 1000;
        }
        else
        { Matrice_Puissance_Absorbee_Pleine_Charge[6, 2] = _ValPabs[6, 2] * 1000; }
        for (int w = 0; w < 7; w++)
        {
            // The decision to fill a power cell is based on ValCOP being zero, not ValPabs.
            if (_ValCOP[w, 0] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[w, 0] = Matrice_Puissance_Absorbee_Pleine_Charge[w, 2] * k6;
            }
            else
            { Matrice_Puissance_Absorbee_Pleine_Charge[w, 0] = _ValPabs[w, 0] * 1000; }
            if (_ValCOP[w, 1] == 0)
            {

                Matrice_Puissance_Absorbee_Pleine_Charge[w, 1] = Matrice_Puissance_Absorbee_Pleine_Charge[w, 2] * k1;
            }
            else
            { Matrice_Puissance_Absorbee_Pleine_Charge[w, 1] = _ValPabs[w, 1] * 1000; }
            if (_ValCOP[w, 3] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[w, 3] = Matrice_Puissance_Absorbee_Pleine_Charge[w, 2] * k4;
            }
            else
            { Matrice_Puissance_Absorbee_Pleine_Charge[w, 3] = _ValPabs[w, 3] * 1000; }
            if (_ValCOP[w, 4] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[w, 4] = Matrice_Puissance_Absorbee_Pleine_Charge[w, 2] * 1.1;
            }
            else
            { Matrice_Puissance_Absorbee_Pleine_Charge[w, 4] = _ValPabs[w, 4] * 1000; }
            if (_ValCOP[w, 5] == 0)
            {
                Matrice_Puissance_Absorbee_Pleine_Charge[w, 5] = Matrice_Puissance_Absorbee_Pleine_Charge[w, 2] * k5;
            }
            else
            { Matrice_Puissance_Absorbee_Pleine_Charge[w, 5] = _ValPabs[w, 5] * 1000; }
        }
        // Re-sets the first air temperature, which is already 5 in the table above.
        Val_Temp_Amont[0] = 5;
    }
    /// <param name="aQreq">Puissance demandée au générateur pour couvrir les besoins de chaleur</param>
    /// <param name="theta_moy_ech">Température moyenne de l'échangeur (eau chaude et eau froide)</param>
    /// <param name="Theta_ext">Température de l'air extérieur</param>
    internal void Run_PAC_airexterieur_ambiant(
        double aQreq, double theta_moy_ech, double Theta_ext, double B2nd, double theta_amb)
    {
        // Power required due to consumption in W
        // traitement de la variable d'entrée
        double Qreq_unit = aQreq / Rdim;
        //cacul de l'échangeur temperature aval ECS
        double theta_aval = this.calcul_echangeur(theta_moy_ech, aQreq);

        //quelle est la valeur de  Tamont?
        this.Calcul_Tamont(Theta_ext, B2nd,  theta_amb);
        //quelle est la température aval (eau chaude production) Taval?
        this.Calcul_Taval(theta_aval);

        //Interpolation des matrices de performances fonctionnement à pleine charge
        C_Tam = (theta_amont - T_am_1) / (T_am_2 - T_am_1);
        // C_Tam and C_Tav are the weights of the upper grid point, 0 at the lower temperature and
        // 1 at the upper one. Outside the table the bracket is built so that the weight stays
        // between 0 and 1 and the value sticks to the edge. Example: air at 12 between 10 and 15
        // gives C_Tam = (12 - 10) / 5 = 0.4.
        C_Tav = (theta_aval - T_av_1) / (T_av_2 - T_av_1);

        // Bilinear blend of the four surrounding cells, with rows indexed by water (aval) and
        // columns by air (amont). The four weights always add up to 1, so a table that is flat
        // around the point returns its value unchanged.
        COP_pc =
            (1 - C_Tam) * (1 - C_Tav) * Matrice_Performances[i_T_av_1, i_T_am_1]
            + C_Tam * (1 - C_Tav) * Matrice_Performances[i_T_av_1, i_T_am_2]
            + C_Tav * (1 - C_Tam) * Matrice_Performances[i_T_av_2, i_T_am_1]
            + C_Tam * C_Tav * Matrice_Performances[i_T_av_2, i_T_am_2];

        Pabs_pc =
            (1 - C_Tam) * (1 - C_Tav) * Matrice_Puissance_Absorbee_Pleine_Charge[i_T_av_1, i_T_am_1]
            + C_Tam * (1 - C_Tav) * Matrice_Puissance_Absorbee_Pleine_Charge[i_T_av_1, i_T_am_2]
            + C_Tav * (1 - C_Tam) * Matrice_Puissance_Absorbee_Pleine_Charge[i_T_av_2, i_T_am_1]
            + C_Tam * C_Tav * Matrice_Puissance_Absorbee_Pleine_Charge[i_T_av_2, i_T_am_2];


        // Full-load heat output before any operating limit. Later steps use this raw value, not
        // the limited Pfou_pc, so the part-load ratios stay defined when the machine is cut off.
        double Pfou_pc_brut = Pabs_pc * COP_pc;

        //Officiellement la limite d'utilisation de la pac est à un théta air extérieur de -7°C pour un théta d'eau de 55°C
        //Détermination du besoin en pleine charge sachant que la température d'entrée en eau n'a pas d'intéret
        //(théta amont pour PAC air/air)

        // Cas sans limite de fonctionnement
        if (Lim_Theta == 0)
        {
            Pfou_pc = Pfou_pc_brut;
            // Qrest is the unmet part per unit. It is never negative, so surplus capacity does not
            // reduce backup from elsewhere.
            Qrest = Math.Max(0, Qreq_unit - Pfou_pc);
        }
        // Cas où la limite de fonctionnement est calculée sur la base d'une température de l'air amont ou aval acceptable
        else
        {
            if (Lim_Theta == 1)
            {
                // Limit mode 1 stops the heat pump when either condition is met: the air is too
                // cold or the water is too hot. All demand then goes to Qrest.
                if (theta_amont < Theta_min_am || theta_aval > Theta_max_av)
                {
                    Qrest = Qreq_unit;
                    Pfou_pc = 0;
                }
                else
                {
                    Pfou_pc = Pfou_pc_brut;
                    Qrest = Math.Max(0, Qreq_unit - Pfou_pc);
                }
            }
            else
            {
                // Limit mode 2 stops the heat pump only when both conditions hold together. Any
                // Lim_Theta value other than 0, 1 or 2 runs without a limit.
                if (Lim_Theta == 2 && theta_amont < Theta_min_am && theta_aval > Theta_max_av)
                {
                    Qrest = Qreq_unit;
                    Pfou_pc = 0;
                }
                else
                {
                    Pfou_pc = Pfou_pc_brut;
                    Qrest = Math.Max(0, Qreq_unit - Pfou_pc);
                }
            }
        }
        //application des modalités de fonctionnement à charge partielle
        fonctionnement_charge_partielle(Qreq_unit, Pfou_pc_brut);



    }

    /// <summary>
    /// Calcul du  Ti  et Ti+1 de la matrice Val_Temp_Aval et les températures associées pour déterminer les performances
    /// </summary>
    private void Calcul_Taval(double aTheta_aval)
    {
        // Below the first table temperature, both indices point to the first row and the lower
        // bound is the input itself. C_Tav then comes out as 0, so the first row is used without
        // extrapolation.
        if (aTheta_aval < Val_Temp_Aval[0])
        {
            i_T_av_1 = 0;
            i_T_av_2 = 0;
            T_av_1 = aTheta_aval;
            T_av_2 = Val_Temp_Aval[0];
        }
        else if (aTheta_aval > Val_Temp_Aval[Val_Temp_Aval.Count() - 1])
        {
            // Index 6 is the last of the 7 water rows. Above the table, the upper bound is the
            // input itself, so C_Tav is 1 and the last row is used.
            i_T_av_1 = 6; // si changement mettre à 8 : indice maximal dans la matrice 9x6
            i_T_av_2 = 6;// si changement mettre à 8 : indice maximal dans la matrice 9x6
            T_av_1 = Val_Temp_Aval[Val_Temp_Aval.Count() - 1];
            T_av_2 = aTheta_aval;
        }
        else
        {
            //recherche de la valeur aval inférieure la plus proche
            for (int i = 1; i < Val_Temp_Aval.Count() ; i++)
            {


                if (aTheta_aval <= Val_Temp_Aval[i])
                {
                    i_T_av_1 = i - 1;
                    i_T_av_2 = i;
                    T_av_1 = Val_Temp_Aval[i_T_av_1];
                    T_av_2 = Val_Temp_Aval[i_T_av_2];
                    break;
                }

            }
        }
    }



    /// <summary>
    /// Calcul du  Ti  et Ti+1 de la matrice Val_Temp_Amont et les températures associées pour déterminer les performances
    /// </summary>
    private void Calcul_Tamont(double Theta_ext,double B2nd, double theta_amb)
    {
        // For any other system type, theta_amont keeps the value from the previous call.
        if (Sys_Thermo_ECS == E_Systeme_Thermo_Ecs.Pac_air_exterieur_eau)
        {
            theta_amont = Theta_ext;
        }
        else if (Sys_Thermo_ECS == E_Systeme_Thermo_Ecs.Pac_air_ambiant_eau)
        {
            theta_amont = theta_amb;
        }
        if (theta_amont < Val_Temp_Amont[0])
        {
            i_T_am_1 = 0;
            i_T_am_2 = 0;
            T_am_1 = theta_amont;
            T_am_2 = Val_Temp_Amont[0];
        }
        else if (theta_amont > Val_Temp_Amont[Val_Temp_Amont.Count() - 1])
        {
            // The last air column: 5 for the ambient-air tables (6 columns), 4 for the external-air
            // ones (5 columns). Above the last air temperature, that column is read.
            i_T_am_1 = Val_Temp_Amont.Count() - 1; // si changement mettre à 8 : indice maximal dans la matrice 9x6
            i_T_am_2 = Val_Temp_Amont.Count() - 1;// si changement mettre à 8 : indice maximal dans la matrice 9x6

            T_am_1 = Val_Temp_Amont[Val_Temp_Amont.Count() - 1];
            T_am_2 = theta_amont;
        }
        else
        {
            //recherche de la valeur amont inférieure la plus proche
            for (int i = 1; i < Val_Temp_Amont.Count(); i++)
            {

                // As for the water side, a value equal to a table entry takes the interval ending
                // at that entry.
                if (theta_amont <= Val_Temp_Amont[i])
                {
                    i_T_am_1 = i - 1;
                    i_T_am_2 = i;
                    T_am_1 = Val_Temp_Amont[i_T_am_1];
                    T_am_2 = Val_Temp_Amont[i_T_am_2];
                    break;
                }

            }
        }
    }

    /// <summary>
    /// <param name="theta_moy_ech">Température moyenne de l'échangeur (eau chaude et eau froide)</param>
    /// <param name="Qreq">Puissance demandée au générateur</param>
    /// </summary>
    private double calcul_echangeur(double theta_moy_ech, double Qreq)
    {
        // Water outlet temperature rises by 1 K per 800 W of demand. Example: 45 °C mean with 4000
        // W requested gives 50 °C.
        return theta_moy_ech + Qreq / 800;
    }

    /// <summary>
    /// Modalités de fonctionnement à charge partielle
    /// </summary>
    /// <param name="aQreq"></param>
    /// <param name="Pfou_pc_brut"></param>
    private void fonctionnement_charge_partielle(double aQreq, double Pfou_pc_brut)
    {
        // Pfou_LR is capped by the limited full-load output. When the limit has set Pfou_pc to 0,
        // Pfou_LR is 0 and the Pfou_LR == 0 branches below apply.
        Pfou_LR = Math.Min(aQreq, Pfou_pc);
        // LRreq is the requested load ratio against the raw full-load output. Pfou_pc_brut must
        // not be zero here, or this ratio and cop_brut become NaN or infinite.
        double LRreq = Pfou_LR / Pfou_pc_brut;

        double LReff = Pfou_LR / (Pfou_pc_brut * LR_contmin);

        // Calcul COP
        double Wcpabs = Taux * Matrice_Puissance_Absorbee_Pleine_Charge[4, 2];

        double Pfou_Pcont = LR_contmin * Pfou_pc_brut;

        //Met dans la puissance requise, la chaleur d'appoint de dégivrage
        double Qreq_pleine_charge_deg = Pabs_pc - Wcpabs;

        double Pabs_courant, COP_eff_courant;

        // The continuous-compressor formula applies only while the delivered power is at or above
        // the lowest continuous load. Below that, or for an on/off compressor, the cycling branch
        // is used.
        if (Fonc_compr == E_Fonctionnement_Comp.Fonctionnement_mode_continu_compresseur && Pfou_LR >= Pfou_pc*LR_contmin)
        {
            //[Puissance de chauffage rendu par le compresseur/COP] -Wcp

            // Inititalisation des calculs des COPeff à charges partielles --> 1 :continu/2 marche_arret
            double cop_brut = (COP_pc * Pfou_pc_brut / (Pfou_pc_brut - COP_pc * Wcpabs));
            // cst is the efficiency ratio at the lowest continuous load, built from the full-load
            // absorbed power minus standby and weighted by Ccp_LRcontmin.
            double cst = (LR_contmin * Qreq_pleine_charge_deg * Ccp_LRcontmin) /
                    (LR_contmin * Pabs_pc - Ccp_LRcontmin * Wcpabs);

            // The check runs after cst has been computed. When the denominator is exactly zero,
            // cst is already infinite and no exception is raised. Only a strictly negative
            // denominator stops the calculation.
            if ((LR_contmin * Pabs_pc) < (Ccp_LRcontmin * Wcpabs)) throw new Exception("Les données de la machine thermodynamique entrées ne permettent pas un calcul correct et ne permettent pas de juger de la conformité réglementaire du projet");

            // Linear shift of the efficiency from cop_brut at full load (LRreq = 1) to cop_brut *
            // cst at LRreq = LR_contmin. When LR_contmin is 1, only the full-load value cop_brut
            // applies, so it is used directly.
            double COP_eff_pc = LR_contmin == 1 ? cop_brut : cop_brut * (1 + (cst - 1) * (1 - LRreq) / (1 - LR_contmin));

            // Consommation d'electricité du compresseur 
            Pabs_courant = (Pfou_LR / COP_eff_pc) + Wcpabs;

            // COP effectif sur les plages minimales et maximales 

            if (Pfou_LR == 0)
            {
                Pabs_courant = Wcpabs;
                COP_eff_courant = 0;
            }
            else
            {
                COP_eff_courant = Pfou_LR / Pabs_courant;
            }
        }
        else
        {
            //[Puissance de chauffage rendu par le compresseur/COP] -Wcp

            double cop_brut = (COP_pc * Pfou_pc_brut / (Pfou_pc_brut - COP_pc * Wcpabs));
            double cstdd = (LR_contmin * Qreq_pleine_charge_deg * Ccp_LRcontmin) /
                    (LR_contmin * Pabs_pc - Ccp_LRcontmin * Wcpabs);

            double perte_COP;


            // LR_contmin == 1 is the default and on/off value set in Initialize. It is handled
            // separately because the general expression divides (1 - LR_contmin) by itself.
            if (LR_contmin == 1)
            {
                perte_COP = (cop_brut * cstdd);
            }
            else
            {
                // (1 - LR_contmin) / (1 - LR_contmin) equals 1, so this gives the same value as
                // the branch above, cop_brut * cstdd.
                perte_COP = (cop_brut * (1 + (cstdd - 1) * (1 - LR_contmin) / (1 - LR_contmin)));
            }

            // Power absorbed while running at the lowest continuous load, Pfou_Pcont = LR_contmin
            // * Pfou_pc_brut, at the degraded efficiency.
            double Pabsorbinter = Pfou_Pcont / perte_COP; // puissance absorbée intermédiaire
            double tau = 26; // constante de temps du compresseur en seconde
            double k = 0.5;
            // This parses as (Pfou_LR / Pfou_pc_brut) * LR_contmin, which is LRreq times
            // LR_contmin, and is not divided by LR_contmin.
            double LReff1 = Pfou_LR / Pfou_pc_brut * LR_contmin;
            // Scales the intermediate absorbed power by LRreq / LR_contmin. Example: with LRreq =
            // 0.3 and LR_contmin = 0.5, the factor is 1 - 0.2 / 0.5 = 0.6.
            double Pabsorbspdd = Pabsorbinter * (1 - (LR_contmin - LRreq) / LR_contmin);
            // Start-stop penalty proportional to LReff1 * (1 - LReff1), which is 0 at both ends
            // and largest at 0.5. tau = 26 and k = 0.5 set its size.
            double Pabsorbtransitoire = Pabsorbinter * k * LReff1 * (1 - LReff1) / tau;

            Pabs_courant = Pabsorbspdd + Wcpabs + Pabsorbtransitoire;

            // COP effectif sur les plages minimales et maximales 

            if (Pfou_LR == 0)
            {
                Pabs_courant = Wcpabs;
                COP_eff_courant = 0;
            }
            else
            {
                COP_eff_courant = Pfou_LR / Pabs_courant;
            }

        }

        COP_eff = COP_eff_courant;

        // Per-unit values are multiplied by Rdim to give installation totals. Every unit is
        // assumed to carry an equal share of the demand.
        Q_Cef_Ecs[RT_Types_Energies.Electricite] = Pabs_courant * Rdim;

        if (Pfou_pc == 0)
            T_charge = 0;
        else
            T_charge = Pfou_LR / Pfou_pc; //on crée un sortie qui donne T_charge

        // Fan power is counted in proportion to the load ratio. Standby power is counted for every
        // unit.
        Wauxpro = Wcpabs * Rdim + Pvent_gaine * T_charge; //on crée une sortie qui donne la pabs aux.
        Pfou = Pfou_LR * Rdim;
        // Qrest was set per unit in Run_PAC_airexterieur_ambiant and becomes the installation
        // total here. Calling this method twice for one time step would multiply it twice.
        Qrest = Qrest * Rdim;
        // Math.Min(0, ...) keeps only negative values of absorbed minus delivered power. When the
        // COP is above 1, the result is therefore 0.
        PHI_rejet = Math.Min(0, (Pabs_courant - Pfou_LR) * Rdim);


    }
    
}
#endregion
}
