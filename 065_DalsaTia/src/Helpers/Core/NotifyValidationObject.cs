/*
 * Keeps error messages per property and exposes them through INotifyDataErrorInfo so bound views
 * can show them. Each property change notification rechecks that property against its
 * data-annotation attributes, replaces its earlier entry and raises ErrorsChanged. ValidateModel
 * clears all entries, rechecks each public property, then runs the overridable CustomValidation
 * hook. AddError and AddErrors inject extra messages, and HasErrors is true whenever any entry
 * exists.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.Linq;
using System.Reflection;

namespace DalsaTia.Helpers.Core
{
    public abstract class NotifyValidationObject : NotifyObject, INotifyDataErrorInfo
    {
        protected NotifyValidationObject()
        {
            ValidationErrors = new Dictionary<string, ICollection<string>>();
        }

        protected override void OnPropertyChanged(string propName = null)
        {
            base.OnPropertyChanged(propName);
            ValidateModelProperty(propName);
        }

        public Dictionary<string, ICollection<string>> ValidationErrors { get; set; }

        protected void ValidateModelProperty(string propertyName)
        {
            // A null name, as in a whole-object notification, validates nothing and leaves
            // existing errors in place.
            if (propertyName == null)
            {
                return;
            }
            // The old entry is removed first so stale messages disappear even if the property now
            // passes or is not found below.
            if (ValidationErrors.ContainsKey(propertyName))
            {
                ValidationErrors.Remove(propertyName);
            }

            // DeclaredOnly finds only properties declared on the runtime type itself. An inherited
            // property is not found, so its errors are dropped without being rechecked.
            var propertyInfo = GetType().GetProperty(propertyName, BindingFlags.Instance | BindingFlags.Public | BindingFlags.DeclaredOnly);
            if (propertyInfo == null)
            {
                return;
            }
            ValidateModelProperty(propertyInfo);
        }

        protected void ValidateModelProperty(PropertyInfo propertyInfo)
        {
            var validationsAttribute = propertyInfo.GetCustomAttributes(true).OfType<ValidationAttribute>().ToList();

            // For an empty or null string, an EmailAddress check is dropped unless Required is
            // also present. A blank optional e-mail therefore passes, while with Required a blank
            // value is still reported.
            if (validationsAttribute.Any() && propertyInfo.PropertyType == typeof(string) && string.IsNullOrEmpty(propertyInfo.GetValue(this) as string))
            {
                if (validationsAttribute.Any(x => x is EmailAddressAttribute) && !validationsAttribute.Any(x => x is RequiredAttribute))
                {
                    validationsAttribute.RemoveAll(x => x is EmailAddressAttribute);
                }
            }

            // FormatErrorMessage gets an empty field name, so messages that embed the property
            // name show it blank.
            var errorCollection = validationsAttribute.Where(validationAttribute => !validationAttribute.IsValid(propertyInfo.GetValue(this)))
                                                      .Select(validationAttribute => validationAttribute.FormatErrorMessage(string.Empty))
                                                      .ToList();
            if (errorCollection.Any())
            {
                ValidationErrors.Add(propertyInfo.Name, errorCollection);
            }
            // Raised even when there are no errors, so views drop messages they showed before.
            RaiseErrorsChanged(propertyInfo.Name);
        }

        public bool ValidateModel()
        {
            ValidationErrors.Clear();

            foreach (var propertyInfo in GetType().GetProperties())
            {
                ValidateModelProperty(propertyInfo);
            }

            // CustomValidation runs before HasErrors is read, so errors it adds through AddError
            // make the result false.
            return CustomValidation() && !HasErrors;
        }

        public void AddError(string property, string error)
        {
            if (ValidationErrors.ContainsKey(property))
            {
                ValidationErrors[property].Add(error);
            }
            else
            {
                ValidationErrors.Add(property, new List<string>() { error });
            }
            RaiseErrorsChanged(property);
        }

        public void AddErrors(NotifyValidationObject obj)
        {
            foreach (var err in obj.ValidationErrors)
            {
                foreach (var val in err.Value)
                {
                    AddError(err.Key, val);
                }
            }

        }

        public string GetFirstError()
        {
            // On an empty dictionary, FirstOrDefault yields a default pair whose Value is null,
            // which leads to the exception.
            var first = ValidationErrors.FirstOrDefault();

            if (first.Value == null)
            {
                throw new Exception("No error!");
            }
            return first.Value.FirstOrDefault() ?? throw new Exception("No error!");
        }

        public virtual bool CustomValidation()
        {
            return true;
        }

        public void ClearValidation()
        {
            // Keys are copied before clearing so that every property that had errors is notified
            // and its messages leave the view.
            var lstKeys = ValidationErrors.Keys.ToList();
            ValidationErrors.Clear();
            foreach (string property in lstKeys)
            {
                RaiseErrorsChanged(property);
            }
        }

        public event EventHandler<DataErrorsChangedEventArgs> ErrorsChanged;

        protected void RaiseErrorsChanged(string propertyName)
        {
            ErrorsChanged?.Invoke(this, new DataErrorsChangedEventArgs(propertyName));
        }

        public IEnumerable GetErrors(string propertyName)
        {
            // Empty or unknown names return an empty list, never null.
            if (string.IsNullOrEmpty(propertyName) || !ValidationErrors.ContainsKey(propertyName))
            {
                return new List<string>();
            }
            return ValidationErrors[propertyName];
        }

        public bool HasErrors => ValidationErrors.Count > 0;
    }
}
