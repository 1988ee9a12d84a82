/*
 * Holds a motor code and eight string values, each labelled by the comment above it; Declinaison
 * keeps one as its corel field.
 */
namespace Caissons
{
    public class Corel
    {
        public string codeMoteur;

        //QV-BASE
        public string D0;

        //QV-POINTE
        public string D1;

        //QVmini
        public string D2;

        //Prsservice-QV-base
        public string CDstd0;

        //Prsservice-QV-pointe
        public string CDstd1;

        //Prsservice-QV-mini
        public string CDstd2;

        //Prsfinal-QV-base
        public string CDPTI0;

        //Prsfinal-QV-pointe
        public string CDPTI1;
    }
}
