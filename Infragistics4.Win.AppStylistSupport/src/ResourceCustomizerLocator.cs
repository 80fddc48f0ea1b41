/// <summary>
/// Holds one static ResourceCustomizer, created at type initialization and shared by callers.
/// </summary>
internal class ResourceCustomizerLocator
{
  internal static readonly Infragistics.Shared.ResourceCustomizer Customizer = new Infragistics.Shared.ResourceCustomizer();
  public ResourceCustomizerLocator()
  {
  }
}
