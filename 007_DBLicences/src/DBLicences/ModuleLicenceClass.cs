/*
 * Adapts an ObveTra.ModuleLicence to the public ModuleLicence interface. Module code, licensed
 * flag, status, message and expiry date pass straight through to the wrapped licence on each read.
 * Licence type, reseller code, customer and activation key are captured once in the constructor,
 * and only when the licence is licensed.
 */
using System;

namespace DBLicences
{
    internal class ModuleLicenceClass : ModuleLicence
    {
        private readonly ObveTra.ModuleLicence _licence;
        /// <summary>
        /// These defaults remain for an unlicensed module, and Invalid also remains when the first
        /// option token matches no case.
        /// </summary>
        private readonly LicenceType _licenceType = LicenceType.Invalid;
        private readonly string _resellerCode = "";
        private readonly string _customer = "";
        private readonly string _activationKey = "";

        internal ModuleLicenceClass(ObveTra.ModuleLicence licence)
        {
            _licence = licence;
            if (_licence.Licensed)
            {
                string options = _licence.Options;
                // Options is a comma list with empty entries dropped, so ",,E" still yields "E" as
                // the first token. For example, "E,R42" gives Education with reseller R42, while
                // "X" leaves Invalid and no reseller.
                string[] aOptions = options.Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
                if (aOptions.Length > 0)
                {
                    // Matching is exact and case-sensitive, so "s" or " S" falls through to
                    // Invalid.
                    switch (aOptions[0])
                    {
                        case "S":
                            _licenceType = LicenceType.Standard;
                            break;
                        case "V":
                            _licenceType = LicenceType.Evaluation;
                            break;
                        case "E":
                            _licenceType = LicenceType.Education;
                            break;
                        case "D":
                            _licenceType = LicenceType.Student;
                            break;
                        case "P":
                            _licenceType = LicenceType.Payg;
                            break;
                    }
                }
                // The reseller code is taken even when the first token is unrecognised; tokens
                // after the second are ignored.
                if (aOptions.Length > 1)
                {
                    _resellerCode = aOptions[1];
                }
                _customer = _licence.Customer;
                _activationKey = _licence.ActivationKey;
            }
        }

        public string ModuleCode
        {
            get
            {
                return _licence.ModuleCode;
            }
        }

        public bool Licensed
        {
            get
            {
                return _licence.Licensed;
            }
        }

        public int Status
        {
            get
            {
                return _licence.Status;
            }
        }

        public string Message
        {
            get
            {
                return _licence.Message;
            }
        }

        public string ExpiryDate
        {
            get
            {
                return _licence.ExpiryDate;
            }
        }

        public string Customer
        {
            get
            {
                return _customer;
            }
        }

        public LicenceType LicenceType
        {
            get
            {
                return _licenceType;
            }
        }

        public string ResellerCode
        {
            get
            {
                return _resellerCode;
            }
        }

        public string ActivationKey
        {
            get
            {
                return _activationKey;
            }
        }
    }
}
