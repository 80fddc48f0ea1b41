/// <summary>
/// Holds compile-time string constants naming this assembly, its product and description, its build
/// configuration, the strong name of its design-time assembly and the base name of its string
/// resources. It has no state or behavior.
/// </summary>
internal class AssemblyRef
{
  internal const string BaseResourceName = "Infragistics.Win.AppStyling.RunTime.strings";
  private const string AssemblyPrefix = "Infragistics4";
  public AssemblyRef()
  {
  }
  public const string Design = "Infragistics4.Win.v21.2.Design, Version=21.2.20212.46, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";
  internal const string AssemblyName = "Infragistics4.Win.AppStylistSupport.v21.2";
  internal const string AssemblyProduct = "Infragistics4.Win.AppStylistSupport";
  internal const string AssemblyDescriptionBase = "Infragistics AppStylistSupport Control class library";
  internal const string Configuration = "Release";
  internal const string ProductTitleSuffix = "";
}
