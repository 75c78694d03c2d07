using System.Collections.Generic;

namespace VelmeMex.TSystem.ComponentModel.Validations
{
  /// <summary>
  /// An object that checks itself; ValidationResultAggregate sums up the results.
  /// </summary>
  public interface IValidatable
  {
    IEnumerable<ValidationResult> Validate();
  }
}
