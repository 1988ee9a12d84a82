
/*
 * Decentralised tank variant that adds an Extension reference; its heating consumption just calls
 * the base version.
 */
namespace RE2020.Core.Engine
{
    class COMETH_Ballon_Decentralise_PCAD_Extension : COMETH_Ballon_Decentralise_PCAD
    {
        public IMoteur_Ballon_Decentralise_PCAD_Extension Extension { get; set; }

        public COMETH_Ballon_Decentralise_PCAD_Extension(COMETH_Data_Assemblage_Ballon_Decentralise_PCAD aAssemblage_Ballon, COMETH_Data_Sortie_Ballon_PCAD aData_Sortie_Assemblage_Ballon_D_PCAD, int aPos_Gen, int aId_raccord_gnr)
            : base(aAssemblage_Ballon, aData_Sortie_Assemblage_Ballon_D_PCAD, aPos_Gen, aId_raccord_gnr)
        {

        }



        /// <summary>
        /// Declared with new, so calls through a base-typed reference run the base method, with the
        /// same result.
        /// </summary>
        public new void Calcul_Consommation_Ch()
        {
            base.Calcul_Consommation_Ch();
        }
    }
}
