namespace VelmeMex.TSystem.ComponentModel.Validations
{
  /// <summary>
  /// An object that checks itself and returns its results as one group, keyed by property path.
  /// </summary>
  public interface IValidatableObject
  {
    ValidationResultGroup Validate();
  }
}
