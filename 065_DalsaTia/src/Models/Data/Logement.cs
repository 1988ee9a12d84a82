/*
 * Describes a dwelling entry that revalidates on change through NotifyValidationObject and builds
 * two codes by concatenating its type number and room counts. Each setter ignores an unchanged
 * value, then raises its own name plus the codes that read it, so bindings and per-property
 * validation follow. Code joins the type and three counts; FullCode adds a leading T and
 * NbSalleEau.
 */
using DalsaTia.Helpers.Core;
using SoltaRix;
using System.Collections.Generic;

namespace DalsaTia.Models.Data
{
    public class Logement : NotifyValidationObject
    {
        private TypeLogement _typeLogement;
        private List<TypeAquacosy> _typeAquacosys;
        private int _nbSalleDeBainWc;
        private int _nbSalleDeBain;
        private int _nbWc;
        private int _nbSalleEau;
        private TypeAquacosy _typeAquacosy;

        public TypeLogement TypeLogement
        {
            get => _typeLogement;
            set
            {
                if (value == _typeLogement)
                {
                    return;
                }
                _typeLogement = value;

                OnPropertyChanged(nameof(TypeLogement));
                // TypeAquacosys is raised even though this setter leaves the list untouched, so
                // bindings reread it whenever the type changes.
                OnPropertyChanged(nameof(TypeAquacosys));
                // FullCode also includes TypeLogement, so it is raised here as well.
                OnPropertyChanged(nameof(Code));
                OnPropertyChanged(nameof(FullCode));
            }
        }

        public int NbSalleDeBainWc
        {
            get => _nbSalleDeBainWc;
            set
            {
                if (value == _nbSalleDeBainWc)
                {
                    return;
                }
                _nbSalleDeBainWc = value;
                OnPropertyChanged(nameof(NbSalleDeBainWc));
                OnPropertyChanged(nameof(Code));
                OnPropertyChanged(nameof(FullCode));
            }
        }

        public int NbSalleDeBain
        {
            get => _nbSalleDeBain;
            set
            {
                if (value == _nbSalleDeBain)
                {
                    return;
                }
                _nbSalleDeBain = value;
                OnPropertyChanged(nameof(NbSalleDeBain));
                OnPropertyChanged(nameof(Code));
                OnPropertyChanged(nameof(FullCode));
            }
        }

        public int NbWc
        {
            get => _nbWc;
            set
            {
                if (value == _nbWc)
                {
                    return;
                }
                _nbWc = value;
                OnPropertyChanged(nameof(NbWc));
                OnPropertyChanged(nameof(Code));
                OnPropertyChanged(nameof(FullCode));
            }
        }

        public int NbSalleEau
        {
            get => _nbSalleEau;
            set
            {
                if (value == _nbSalleEau)
                {
                    return;
                }
                _nbSalleEau = value;
                OnPropertyChanged(nameof(NbSalleEau));
                // NbSalleEau is not part of Code, so only FullCode is raised.
                OnPropertyChanged(nameof(FullCode));
            }
        }

        public TypeAquacosy TypeAquacosy
        {
            get => _typeAquacosy;
            set
            {
                if (value == _typeAquacosy)
                {
                    return;
                }
                _typeAquacosy = value;
                // TypeAquacosy feeds neither code, so only its own name is raised.
                OnPropertyChanged(nameof(TypeAquacosy));
            }
        }

        /// <summary>
        /// Quantite is a plain auto-property, so changes raise no notification and trigger no
        /// revalidation.
        /// </summary>
        public int Quantite { get; set; }

        public List<TypeAquacosy> TypeAquacosys
        {
            get => _typeAquacosys;
            set
            {
                // Equals compares list references. A new list with the same items still notifies,
                // while editing the current list in place does not.
                if (Equals(value, _typeAquacosys))
                {
                    return;
                }
                _typeAquacosys = value;
                OnPropertyChanged(nameof(TypeAquacosys));
            }
        }

        /// <summary>
        /// Digits are joined without separators. For example, TypeLogement numbered 3 with counts
        /// 1, 0 and 1 gives "3101", and FullCode with NbSalleEau 2 gives "T31012".
        /// </summary>
        public string Code => $"{(int)TypeLogement}{NbSalleDeBainWc}{NbSalleDeBain}{NbWc}";
        public string FullCode => $"T{(int)TypeLogement}{NbSalleDeBainWc}{NbSalleDeBain}{NbWc}{NbSalleEau}";
    }
}
