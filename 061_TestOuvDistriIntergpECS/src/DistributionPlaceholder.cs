/*
 * An empty class whose only member is a do-nothing constructor.
 */
namespace Test_Ouv_Distri_Intergp_ECS
{
    public class DistributionPlaceholder
    {
        public DistributionPlaceholder()
        {

        }
    }
}
