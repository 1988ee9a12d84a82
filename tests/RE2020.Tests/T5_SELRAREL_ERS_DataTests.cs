using RE2020;
using Xunit;

public class T5_SELRAREL_ERS_DataTests
{
    [Fact]
    public void Two_emitters_of_a_group_keep_all_their_columns_through_the_matrix()
    {
        // Usage, surface, then nine columns per emitter: Rat_em_e, nu, id_corr, mixer, thermostatic
        // mixer, timer, appliance, corr_util and Is_LL_LV.
        var ecs_eg = new double[,]
        {
            { 2, 110.4, 1, 3, 1, 0.2, 0.3, 0.5, 1, 1, 1, 0.5, 2, 0, 0.1, 0.2, 0.7, 2, 0.9, 0 },
        };
        var ers = new T5_SELRAREL_ERS_Data();

        ers.ECS_EG = ecs_eg;

        Assert.Equal(ecs_eg, ers.ECS_EG);
    }
}
