using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace VelmeMex.TSystem.ComponentModel.Validations
{
  /// <summary>
  /// The validation results of one object (Owner), each named after the property path it checks.
  /// </summary>
  public class ValidationResultGroup
  {
    public ValidationResultGroup(object owner, ValidationResultGroup parent = null)
    {
      Owner = owner;
      Parent = parent;
    }

    public object Owner { get; }
    public ValidationResultGroup Parent { get; }
    public List<ValidationResult> Validations { get; } = new List<ValidationResult>();

    /// <summary>
    /// Adds the results and returns the group, so a Validate method can build it in one expression.
    /// </summary>
    public ValidationResultGroup With(params ValidationResult[] results)
    {
      if (results != null) Validations.AddRange(results.Where(r => r != null));
      return this;
    }

    /// <summary>
    /// The result whose key, or else whose name, is the property path; null when there is none.
    /// </summary>
    public ValidationResult GetValidation(string path)
    {
      return Validations.FirstOrDefault(v => !string.IsNullOrEmpty(v.Key) && v.Key == path)
          ?? Validations.FirstOrDefault(v => v.Name == path);
    }

    /// <summary>
    /// The worst status among the results: Fail, then Warning, then the passes.
    /// </summary>
    public ValidationResultStatus Status
    {
      get
      {
        var order = new[] { ValidationResultStatus.Fail, ValidationResultStatus.Warning, ValidationResultStatus.PassWithNotification, ValidationResultStatus.PassWithoutNotification };
        return order.FirstOrDefault(s => Validations.Any(v => v.Status == s));
      }
    }

    /// <summary>
    /// The messages of the failed results, joined with ", ".
    /// </summary>
    public string MessageFail => string.Join(", ", Validations.Where(v => v.Status == ValidationResultStatus.Fail).Select(v => v.Message));

    /// <summary>
    /// The group of an object that validates itself. For a list, the results of all its items
    /// are put in one group owned by the list. Anything else gives null.
    /// </summary>
    public static ValidationResultGroup GetFrom(object source)
    {
      if (source is IValidatableObject validatable) return validatable.Validate();
      if (source is IList list && !(source is string))
      {
        var groups = list.OfType<IValidatableObject>().Select(o => o.Validate()).Where(g => g != null).ToList();
        if (groups.Count == 0) return null;
        return new ValidationResultGroup(source).With(groups.SelectMany(g => g.Validations).ToArray());
      }
      return null;
    }
  }
}
