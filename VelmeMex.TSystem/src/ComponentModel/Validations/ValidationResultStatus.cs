using VelmeMex.TSystem.ComponentModel.Attributes;

namespace VelmeMex.TSystem.ComponentModel.Validations
{
  /// <summary>
  /// Undefined is the default, the status of a ValidationResult that no status call has set.
  /// </summary>
  public enum ValidationResultStatus
  {
    Undefined = 0,
    /// <summary>
    /// A pass that shows nothing, so it has no icon.
    /// </summary>
    PassWithoutNotification,
    [Icon("Overlays/led_green_on_small.png")]
    PassWithNotification,
    [Icon("Overlays/led_pink_on_small.png")]
    Warning,
    [Icon("Overlays/led_red_on_small.png")]
    Fail,
  }
}
