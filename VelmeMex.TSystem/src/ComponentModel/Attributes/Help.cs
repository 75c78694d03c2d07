namespace VelmeMex.TSystem.ComponentModel.Attributes
{
  /// <summary>
  /// A help page: its title and its body as HTML.
  /// </summary>
  public class Help
  {
    public Help(string title, string htmlBody)
    {
      Title = title;
      HtmlBody = htmlBody;
    }
    public string Title { get; set; }
    public string HtmlBody { get; set; }
  }
}
