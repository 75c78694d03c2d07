/*
 * Smoke tests that exercise the application's user interface and its shipped template files
 * through a shared TestBed set up once for the class. The click tests open start-page buttons,
 * every project ribbon tab and every libraries ribbon tab, and pass as long as nothing throws. The
 * template test checks each template file's schema version against the running application's
 * value.
 */
#nullable enable
using Microsoft.VisualStudio.TestTools.UnitTesting;
using System;
using System.Linq;
using Assert = Microsoft.VisualStudio.TestTools.UnitTesting.Assert;
using System.Windows.Forms;
using VelmeMex.Applications.MainForms;
using VelmeMex.TSystem;

namespace VelmeMex.Tests
{
	[TestClass]
	public class SmokeTests
	{
		/// <summary>
		/// Runs once before any test in this class; the tests then read the main form from
		/// TestBed.Current.
		/// </summary>
		[ClassInitialize]
		public static void Initialize(TestContext tc) => TestBed.Initialize(tc, true);

		[TestMethod]
		public void ClickAllStartPageButtons()
		{
			var mainForm = TestBed.Current.mainForm;
			mainForm.ClickRibbonTab("TabStart");
			var ribbonContents = mainForm.GetRibbonContents();
			// Only buttons actually present in the ribbon are clicked, so a configuration that
			// hides one of them still passes.
			new string[] { "ORecentProjects", "Videos", "SampleProjects", "License", "LSettings", "Language", }
				.Where(b => ribbonContents.Contains(b)).ToList().ForEach(b => mainForm.ClickRibbonButton(b));
		}

		[TestMethod]
		public void ClickAllProjectTabs()
		{
			var mainForm = TestBed.Current.mainForm;
			var tabs = mainForm.ProjectRibbonTabs();
			mainForm.ProjectRibbonTabs().ForEach(t => mainForm.ClickRibbonTab(t.Key));
		}

		[TestMethod]
		public void ClickAllLibrariesTabs()
		{
			var librariesForm = FormsApplication.Current.LibrariesForm;
			var tabs = librariesForm.RibbonTabs();
			tabs.ForEach(t => librariesForm.ClickRibbonTab(t.Key));
		}

		[TestMethod]
		public void TemplatesHaveTheCorrectSchemaVersion()
		{
			var schemaVersion = VelmeMex.Applications.Application.Current.ProjectSchemaVersion;
			var folder = new System.IO.DirectoryInfo(System.IO.Path.Combine(VelmeMex.Applications.Application.Current.ExecutingFolder, "templates"));
			// The extension comparison ignores case, so a template saved with an upper-case
			// extension is still checked.
			var files = folder.GetFiles().Where(f => f.Extension.ToLowerInvariant() == VelmeMex.Applications.Application.Current.FileExtension.ToLowerInvariant()).ToList();
			foreach (var file in files)
			{
				// Each template must contain exactly one line mentioning SchemaVersion, or Single
				// throws; the text between the tags on that line is compared as a string with the
				// application's version.
				var schemaVersionLine = System.IO.File.ReadAllLines(file.FullName).Single(l => l.Contains("SchemaVersion"));
				var fileSchemaVersion = schemaVersionLine.GetBetween("<SchemaVersion>", "</SchemaVersion>", false);
				Assert.AreEqual(schemaVersion.ToString(), fileSchemaVersion);

			}
		}
	}
}
