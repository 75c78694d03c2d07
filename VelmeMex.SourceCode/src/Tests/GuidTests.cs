/*
 * Tests for GUID handling in project data and repositories. Three ignored tests work on fixed
 * local files. Two of them list GUID values that occur more than once, one through
 * ResourceFile.ReadAllGuidsIn and one line by line through GuidUtil.ExtractGuids. The third writes
 * a copy of a file with each duplicated GUID replaced. The active test builds a throwaway
 * repository on disk and checks that a project shared by two solutions passes the GUID uniqueness
 * check.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using Ude;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using VelmeMex.TSystem;

namespace VelmeMex.SourceCode.Tests
{
    [TestClass]
    public class GuidTests
    {
        [TestMethod, Ignore]
        public void FindDuplicateGuidsInFile()
        {
            var pathToFind = @"C:\develop\net\Code\Common\Energy\Tests\Projects\85. Κτήριο Α - Δοκιμαστικό έργο - duplicate guids.enerproj";
            var allGuidsInFile = ResourceFile.ReadAllGuidsIn(pathToFind).ToList();
            // Grouping by value and keeping groups larger than one yields each repeated GUID once,
            // however often it occurs.
            var duplicateGuids = allGuidsInFile
                .GroupBy(g => g)
                .Where(g => g.Count() > 1)
                .Select(g => g.Key)
                .ToList();
        }

        [TestMethod, Ignore]
        public void FixDuplicateGuidsInFile()
        {
            #region GUID Fix
            {
                var originalFilePath = @"C:\temp\ΔΟΚΙΜΑΣΤΙΚΟΣ ΠΕΛΑΤΗΣ.enerproj";
                var repairedFilePath = @"C:\temp\ΔΟΚΙΜΑΣΤΙΚΟΣ ΠΕΛΑΤΗΣ_fixed.enerproj";
                // Duplicates are found over the whole file first, so a GUID that occurs once on
                // each of two lines is still replaced.
                var allGuidsInFile = ResourceFile.ReadAllGuidsIn(originalFilePath).ToList();
                var duplicateGuids = allGuidsInFile
                    .GroupBy(g => g)
                    .Where(g => g.Count() > 1)
                    .Select(g => g.Key)
                    .ToList();

                // read all lines in file and replace each duplicate GUID with a new one
                var allLines = File.ReadAllLines(originalFilePath);
                StringBuilder sb = new StringBuilder();
                foreach (var line in allLines)
                {
                    var newLine = line;
                    foreach (var dup in duplicateGuids)
                    {
                        if (newLine.Contains(dup))
                            newLine = newLine.Replace(dup, Guid.NewGuid().ToString());
                    }
                    // AppendLine ends each line with Environment.NewLine whatever endings the
                    // original used; the original file itself is not changed.
                    sb.AppendLine(newLine);
                }
                var newContent = sb.ToString();
                File.WriteAllText(repairedFilePath, newContent);
            }
            #endregion
        }

        [TestMethod, Ignore]
        public void FindDuplicateGuidsInFile_WithReferences()
        {
            var pathToFind = @"C:\develop\net\Code\Common\Energy\Tests\Projects\85. Κτήριο Α - Δοκιμαστικό έργο - duplicate guids.enerproj";

            var allLines = File.ReadAllLines(pathToFind);

            // Extracts GUIDs line by line with GuidUtil rather than through ResourceFile, then
            // groups them the same way as the first test.
            var allGuidsInFile = allLines
                .SelectMany(l => GuidUtil.ExtractGuids(l))
                .ToList();

            var duplicateGuids = allGuidsInFile
                .GroupBy(g => g)
                .Where(g => g.Count() > 1)
                .Select(g => g.Key)
                .ToList();
        }

        [TestMethod]
        public void CheckProjectGuidUniqueness_CountsAProjectOfTwoSolutionsOnce()
        {
            // A fresh GUID-named folder under the temp path keeps runs apart; the .git folder and
            // its config with a url entry give it the layout of a git repository.
            string root = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString());
            Directory.CreateDirectory(Path.Combine(root, ".git"));
            File.WriteAllText(Path.Combine(root, ".git", "config"), "\turl = https://example.org/team/Repo.git\n");
            File.WriteAllText(Path.Combine(root, "Shared.csproj"), "<Project><PropertyGroup><ProjectGuid>{6F1C2B4A-0D3E-4C5B-9A7F-1E2D3C4B5A69}</ProjectGuid></PropertyGroup></Project>");
            // Both solutions list the same Shared.csproj with the same project GUID, so two
            // solutions reach one project file.
            string solution = "Project(\"{FAE04EC0-301F-11D3-BF4B-00C04F79EFBC}\") = \"Shared\", \"Shared.csproj\", \"{6F1C2B4A-0D3E-4C5B-9A7F-1E2D3C4B5A69}\"\nEndProject\n";
            File.WriteAllText(Path.Combine(root, "A.sln"), solution);
            File.WriteAllText(Path.Combine(root, "B.sln"), solution);

            // Expects true: the project is one file reached twice and, as the test name says, must
            // be counted once and not as two projects with a clashing GUID.
            Assert.IsTrue(new GitRepository(root).CheckProjectGuidUniqueness());
            Directory.Delete(root, true);
        }
    }
}
