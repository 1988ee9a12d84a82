using System;
using System.Runtime.InteropServices;
using RT2012;
using RT2012.Extensions.PlugOut;
using System.ComponentModel.Composition; 

namespace RT2012.Entree.Eex  //RT2012.Entree.Eex = package des entrées du fichier.dat. 
   //EEX = pour éléments exportés / présents dans le DAT. 
{
    /// <summary>
    /// The fixed Guid is this type's COM identity. If it changes, COM clients bound to the old
    /// value stop resolving it.
    /// </summary>
    [Guid("3BE30F69-0EAE-4a5e-858A-6E3CCD6DA653")]    
    public abstract class RT_Data_Masque : RT_Data_Objet_Base, IRT_Data_Masque
    {
        protected RT_Data_Masque()
        {
            
        }
    }
}
