/*
 * Holds the intergroup MTA network engines and drives them together. Init first adds each engine's
 * emitter areas from its MTA group collection into the engine's Adess_e. It then initialises that
 * group collection with the engine's surface ratios and the new total, and only after that calls
 * the engine's own Init. Run calls Run on each engine in turn, and neither dictionary argument is
 * passed on.
 */
using RE2020.Extensions.Distribution_Groupe_ECS;
using RE2020.Extensions.Distribution_Intergroupe_ECS;
using System.Collections.Generic;

namespace COMETH.Moteur.Dis.Distribution_Intergroupe_ECS_MTA
{
    internal class COMETH_Distribution_Intergroupe_ECS_MTA_Collection : COMETH_Collection_Base<IMoteur_Distribution_Intergroupe_ECS_MTA>
    {
        public COMETH_Distribution_Intergroupe_ECS_MTA_Collection()
        {            
        }
        #region interface
        public double Phi_ds_req_Ecs { get; set; }
        public List<int> List_Gr { get; set; }
        public double Theta_depart_prim_e { get; set; }
        public double V_ef_ECS { get; set; }
        public int Id_encl_e { get; set; }
        public bool IsReadOnly { get; set; }


        public void Add(IMoteur_Distribution_Groupe_ECS_MTA item)
        {
        }

        public bool Contains(IMoteur_Distribution_Groupe_ECS_MTA item)
        {
            return true;
        }

        public void CopyTo(IMoteur_Distribution_Groupe_ECS_MTA[] array, int arrayIndex)
        {

        }

        public void Init()
        {
            foreach (var item in this)
            {
                foreach (var item2 in item.Dist_Second_ECS_MTA_Collection)
                {
                    // The area is added to the current Adess_e and not reset, so any value already
                    // there is included in the total.
                    item.Adess_e += item2.Emetteur_ECS.Agr_em_e;
                }

                item.Dist_Second_ECS_MTA_Collection.Init( item.Rat_Surf_Gr_Ecs, item.Adess_e);

                item.Init();

            }
        }

        public void Init(Dictionary<int, double> a_Rat_Surf_Gr_Ecs, double m_Adess_e)
        {
        }

        public void Insert(int index, IMoteur_Distribution_Groupe_ECS_MTA item)
        {
        }

        public void Run(Dictionary<int, double> a_Rat_Bes_Gr_Ecs, Dictionary<int, double> a_Rat_Surf_Gr_Ecs)
        {
            foreach (var item in this)
            {
                item.Run();
            }
        }
        #endregion
    }
}
