/*
 * Supplies collective-residential values to a regulatory energy calculation by overriding
 * Typologie_Residentiel. It derives an occupant count from the floor area per dwelling and returns
 * Cep and Cep,nr caps chosen by usage. It also computes a Cep modulation from the average dwelling
 * area and returns fixed constants. The methods share no state and can be called in any order.
 */
using System.Diagnostics.Contracts;


namespace RE2020.Services.Typologie;

internal class Typologie_Residentiel_Collectif : Typologie_Residentiel
{
    public Typologie_Residentiel_Collectif()
    {
    }
    
    ~Typologie_Residentiel_Collectif()
    {
    }

    /// <summary>
    /// Returns a one-element array. When usage is custom, it holds the first local scenario's
    /// nominal occupancy and the area inputs are ignored.
    /// </summary>
    public override float[] Calcul_Al_Nadeq(double aAzone, int aNB_Logement, int aIs_Usage_Custom, float[] aRatloc, RT_Data_Scenario_Zone aRT_Data_Scenario_Zone)
    {
        if (aIs_Usage_Custom != 0)
            return new float[] { aRT_Data_Scenario_Zone.Scenario_Local_Collection[0].N_occ_Nom };
        else
        {
            // The dwelling count divides the area on the next line, so zero is rejected rather
            // than producing an infinite or NaN occupancy.
            if (aNB_Logement == 0)
                throw new InputDataException("Le nombre de logement ne peut pas être nul");

            // Example: aRatloc[0]=1, aAzone=3000, 100 dwellings gives 30 per dwelling. That falls
            // in the middle band: 1.75 - 0.01875*20 = 1.375 occupants, so the total is 137.5.
            double vAl_Par_Unite_Dhab = aRatloc[0] * aAzone / aNB_Logement;
            double vNb_Occ_Par_Unite_Dhab = 0;

            if (vAl_Par_Unite_Dhab < 10)
                vNb_Occ_Par_Unite_Dhab = 1;
            else if (vAl_Par_Unite_Dhab < 50)
                vNb_Occ_Par_Unite_Dhab = 1.75 - 0.01875 * (50 - vAl_Par_Unite_Dhab);
            else
                vNb_Occ_Par_Unite_Dhab = 0.035 * vAl_Par_Unite_Dhab;

            double vNb_Occ_Tot = 0;
            // Only 30% of occupancy above 1.75 counts. Example: 100 per dwelling gives 3.5, then
            // 1.75 + 0.3*1.75 = 2.275 per dwelling.
            if (vNb_Occ_Par_Unite_Dhab < 1.75)
                vNb_Occ_Tot = vNb_Occ_Par_Unite_Dhab * aNB_Logement;
            else
                vNb_Occ_Tot = (1.75 + 0.3 * (vNb_Occ_Par_Unite_Dhab - 1.75)) * aNB_Logement;

            return new float[] { (float)vNb_Occ_Tot };
        }
    }

    /// <summary>
    /// Collective residential passes the flag through unchanged.
    /// </summary>
    public override bool getDelta_trav_surv(bool aDelta_Trav)
    {
        return aDelta_Trav;
    }

    /// <summary>
    /// Calcul du Cep max - Bât Rés Collectif selon attente
    /// </summary>
    /// <param name="aRT_Usage"></param>
    /// <returns></returns>
    /// <exception cref="InputDataException"></exception>
    public override double GetCep_MaxMoyen(RT_Usage aRT_Usage)
    {
        if (aRT_Usage == RT_Usage.Maison_individuelle)
            return 75;
        else if (aRT_Usage == RT_Usage.Residentiel_collectif)
            return 85;
        else
            throw new InputDataException("Vous devez définir l'usage de la zone pour le calcul du Cep maximum moyen.");
    }

    public override double GetCep_nr_MaxMoyen(RT_Usage aRT_Usage)
    {
        if (aRT_Usage == RT_Usage.Maison_individuelle)
            return 55;
        else if (aRT_Usage == RT_Usage.Residentiel_collectif)
            return 70;
        else
            throw new InputDataException("Vous devez définir l'usage de la zone pour le calcul du Cep,nr maximum moyen.");
    }

    /// <summary>
    /// Bonus RP Collectif - surf​ace moyenne de logement
    /// </summary>
    /// <param name="aMCtype"></param>
    /// <param name="aSREF_Zone"></param>
    /// <param name="aNbLogement"></param>
    /// <param name="aE_Categorie_Ce"></param>
    /// <returns></returns>
    public override double GetM_CSurf(double aMCtype, double aSREF_Zone, int aNbLogement, E_Categorie_CE aE_Categorie_Ce)
    {

        double vM_CSurf_res = 0.0d;

        double vSmoy = aSREF_Zone / aNbLogement; // superficie moyenne

        double Smoy_min = 40;
        double Smoy_min_joined = 80;


        double Smoy_max_dro = 100; // 100
        double Smoy_max_joined = 150; // 150


        // The bands meet without jumps. 40 gives 0.24/aMCtype from both sides, 80 and 100 give 0,
        // and 150 gives -0.2/aMCtype. Example: 60 gives (740-180)/500 - 1 = 0.12, divided by
        // aMCtype.
        if (vSmoy <= Smoy_min)
        {
            vM_CSurf_res = (+1.24 - (vSmoy / 40.0)) / aMCtype;
        }

        else if (Smoy_min < vSmoy && vSmoy <= Smoy_min_joined)
        {
            vM_CSurf_res = ((+740 - 3 * vSmoy) / (500 * aMCtype)) - (1 / aMCtype);
        }

        else if (Smoy_min_joined < vSmoy && vSmoy <= Smoy_max_dro)
        {
            vM_CSurf_res = 0.0f;
        }
        else if (Smoy_max_dro < vSmoy && vSmoy <= Smoy_max_joined)
        {
            vM_CSurf_res = ((+350 - (vSmoy)) / (250 * aMCtype)) - (1 / aMCtype);
        }
        else
        {
            vM_CSurf_res = -0.2 / aMCtype;
        }
        return vM_CSurf_res;
    }

    public override double[] GetM_Bilan()
    {
        return new double[] { 0.95, 0.85, 0.8 };
    }

    /// <summary>
    /// Returns 20 whatever group is passed.
    /// </summary>
    public override double GetProdEnR_Ref3(RT_Data_Groupe aRT_Data_Groupe)
    {
        return 20;
    }


}
