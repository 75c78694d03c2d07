/*
 * Reduces the validation results of an IValidatable object to a single status, the most severe one
 * present. Validate is called once, in the constructor, and the status is stored, so later changes
 * to the object do not alter Status.
 */
using System.Linq;

namespace VelmeMex.TSystem.ComponentModel.Validations
{
    public class ValidationResultAggregate
    {
        public static ValidationResultAggregate From(IValidatable validatableObject) => new ValidationResultAggregate(validatableObject);

        private ValidationResultAggregate(IValidatable validatableObject)
        {
            this.validatableObject = validatableObject;
            this.status = GetStatus(validatableObject);
        }

        public static ValidationResultStatus GetStatus(IValidatable validatableObject)
        {
            // Severity order, most severe first; for example, results of Warning and
            // PassWithNotification give Warning.
            var order = new ValidationResultStatus[]
            {
                ValidationResultStatus.Fail,
                ValidationResultStatus.Warning,
                ValidationResultStatus.PassWithNotification,
                ValidationResultStatus.PassWithoutNotification,
                ValidationResultStatus.Undefined,
            };

            var validations = validatableObject.Validate();
            // If no result carries any listed status, FirstOrDefault returns the enum's default
            // value.
            var status = order.FirstOrDefault(s => validations.Any(v => v.Status == s));

            return status;
        }

        public ValidationResultStatus Status => status;
        private IValidatable validatableObject;
        private ValidationResultStatus status;
    }


}
