/*
 * Declares a data record for an ECS group distribution that holds a settable Name and Index.
 */
namespace RT2012.Extensions.Distribution_Groupe_ECS
{
   public interface NORBEMEX_Data_Distribution_Groupe_ECS 
    {
        string Name { get; set; }
        int Index { get; set; }
    }
}
