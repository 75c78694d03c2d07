/*
 * Reads a text file line by line and turns each line mentioning ..\common\ into an MSBuild Content
 * item. The item has an Include path rooted under Deployment\Program Files\VelmeMex, a Link for
 * its place in the output, and PreserveNewest copying. All other lines are dropped.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace VelmeMex.SourceCode
{
    public class Setup
    {
        private string filename;

        public Setup(string filename)
        {
            this.filename = filename;
        }
        public string Migrate()
        {
            StringBuilder sb = new StringBuilder();
            string[] lines = File.ReadAllLines(filename);
            foreach (var line in lines)
            {
                string add = line;
                if (add.ToLowerInvariant().Contains(@"..\common\"))
                {
                    if (add.ToLowerInvariant().Contains("-destfolder"))
                    {
                        // Everything from "-destfolder" on is cut, so "..\Common\Help\*
                        // -destfolder x" becomes "..\Common\Help\*".
                        add = add.Substring(0, add.IndexOf("-destfolder", StringComparison.OrdinalIgnoreCase)).Trim();
                    }
                    // Every "..", not just the first, is replaced. "..\Common\Help\*" becomes
                    // "..\..\..\Deployment\Program Files\VelmeMex\Common\Help\*".
                    var res = add.Trim().Replace("..", @"..\..\..\Deployment\Program Files\VelmeMex");
                    if (res.ToLowerInvariant().Contains("langres"))
                    {
                        if (res.Contains("*"))
                        {
                            res = res.Replace("*", "*_Greek.resx");
                        }
                        else
                        {
                            res += "_Greek.resx";
                        }
                    }
                    sb.AppendLine(@"<Content Include=""" + res + @""">");

                    // The link drops the ..\Common\ prefix and any wildcards. "Help\*" becomes
                    // "Help\" plus %(RecursiveDir)%(Filename)%(Extension), so each matched file
                    // keeps its relative folder.
                    var lnk = Regex.Replace(add, Regex.Escape(@"..\Common\"), "", RegexOptions.IgnoreCase).Replace(@"*.*", "").Replace("*", "").Replace(@"libraries\greek\", @"libraries\").Replace(@"libraries\language_neutral\", @"libraries\").Trim();
                    if (res.Contains("*")) lnk += @"%(RecursiveDir)%(Filename)%(Extension)";
                    if (!res.Contains("*") && res.ToLowerInvariant().Contains("langres")) lnk += "_Greek.resx";
                    sb.AppendLine(@"<Link>" + lnk + @"</Link>");
                    sb.AppendLine(@"<CopyToOutputDirectory>PreserveNewest</CopyToOutputDirectory>");
                    sb.AppendLine(@"</Content>");
                }
            }

            var res2 = sb.ToString();
            // A bare trailing "\*" inside Include becomes "\*.*".
            res2 = res2.Replace(@"\*""", @"\*.*""");

            return res2;
        }
    }
}
