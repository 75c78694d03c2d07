/*
 * Works out the limits and permissions a licence grants for an edition and an application. The
 * private constructor applies one block of limits per edition group; an unknown edition, or any
 * edition once daysRemaining is negative, falls into a default that blocks printing and watermarks
 * reports. It then lifts or lowers some room and flat limits by matching the application name. The
 * factory methods build either the edition-based set or fixed sets for missing licences, which
 * also block opening and creating projects. Description turns the resulting flags and limits into
 * localized lines for prompts.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Diagnostics;
using VelmeMex.Localization;
namespace VelmeMex.Licensing
{
    public class Restrictions
    {
        public static Restrictions ForEdition(string language, string application, string edition, int daysRemaining, string customerName) => new Restrictions(language, application, edition, daysRemaining, customerName);
        /// <summary>
        /// The empty edition reaches the default branch (no printing, watermarked reports), and
        /// opening and creating projects are blocked on top of that.
        /// </summary>
        public static Restrictions InitializingNetLicense(string language, string application) => new Restrictions(language, application, "", 0, string.Empty) { CanOpenProject = false, CanCreateNewProject = false };
        /// <summary>
        /// Same as the initializing set, but saving is blocked as well, so Description later lists
        /// no limit lines.
        /// </summary>
        public static Restrictions ForNoLicense(string language, string application) => new Restrictions(language, application, "", 0, string.Empty) { CanOpenProject = false, CanCreateNewProject = false,CanSave=false};
        public static Restrictions RestrictionsForDroppedUser(string language, string application) => new Restrictions(language, application, "", 0, string.Empty) { CanOpenProject = false, CanCreateNewProject = false };

        public bool CanPrint { get; internal set; } = true;
        public bool CanSave { get; internal set; } = true;
        public bool CanOpenProject { get; private set; } = true;
        public bool CanCreateNewProject { get; private set; } = true;
        /// <summary>
        /// Get-only, so only the constructor can change it.
        /// </summary>
        public bool WatermarkedReports { get; } = false;

        /// <summary>
        /// Keeps the edition as passed, even when the constructor clears its local copy for a
        /// negative day count, so Description still reports by the original edition.
        /// </summary>
        private string _Edition = ""; 
        /// <summary>
        /// Negative counts as expired in Description; values 0 to 30 add a remaining-count line
        /// there.
        /// </summary>
        private int _DaysRemaining = 0;
        private string application;
        /// <summary>
        /// This limit and MaxFlatsPerLevel are private and are read only by Description here.
        /// </summary>
        private int MaxUnderfloorCircuitsPerRoom = 999999;
        /// <summary>
        /// Every limit starts at 999999; each edition branch lowers only the limits it lists, and
        /// the application checks can set some back to 999999.
        /// </summary>
        public int MaxFortiaPerPanel { get; } = 999999;
        public int MaxPanelPerProject { get; } = 999999;
        public int MaxRoomsPerFlat { get; } = 999999;
        public int MaxRoomsPerProject { get; } = 999999;
        public int MaxInvertersPerProject { get; } = 999999;
        public int MaxLevelsPerBuilding { get; } = 999999;
        public int MaxFlatsPerProject { get; } = 999999;
        private int MaxFlatsPerLevel = 999999; 
        public int MaxHeatEmittersPerProject { get; } = 999999;
        public int MaxHydraulicFixturesPerProject { get; } = 999999;
        public int MaxColumnsPerProject { get; } = 999999;
        public int MaxPeoplePerActivity { get; } = 999999;
        public int MaxAreaPerActivity { get; } = 999999;
        public int MaxLiftLoad { get; } = 999999;
        public int MaxNoOfStops { get; } = 999999;
        public string WatermarkText1 { get; private set; } = string.Empty;
        public string WatermarkText2 { get; private set; } = string.Empty;
        private Localizer localizer;
        private Restrictions(string language,string application, string edition, int daysRemaining,string customerName)
        {
            localizer = new Localizer(language, "Restrictions");
            this.application = application;
            _Edition = edition;
            // Only the local parameter is cleared, which sends any edition to the default branch.
            // For example, "pro" with -1 days gets no printing, 3 panels and 6 per panel. A null
            // edition throws at the switch unless the count is negative.
            if (daysRemaining < 0) edition = "";
            _DaysRemaining = daysRemaining;
            #region Individual restrictions
            switch (edition.ToLowerInvariant())
            {
                case "trial":
                case "timetrial":
                    {
                        WatermarkedReports = true;
                        WatermarkText1 = application+" Trial";
                        // Falls back to the first watermark text when no customer name is given.
                        WatermarkText2 = !string.IsNullOrWhiteSpace(customerName) ? customerName : WatermarkText1;
                        MaxLevelsPerBuilding = 3;
                        MaxFlatsPerLevel = 3;
                        MaxRoomsPerFlat = 8;
                        MaxFortiaPerPanel = 8;
                        MaxPanelPerProject = 3;
                        MaxUnderfloorCircuitsPerRoom = 2;
                        MaxRoomsPerProject = 12;
                        MaxHeatEmittersPerProject = 8;
                        MaxInvertersPerProject = 1;
                        MaxColumnsPerProject = 2;
                        MaxPeoplePerActivity = 8;
                        MaxAreaPerActivity = 64;
                        MaxHydraulicFixturesPerProject = 8;
                        break;
                    }
                // Watermarks reports but sets no watermark text, so both texts stay empty.
                case "book":
                    WatermarkedReports = true;
                    MaxLevelsPerBuilding = 2;
                    MaxFlatsPerLevel = 3;
                    MaxRoomsPerFlat = 8;
                    MaxFortiaPerPanel = 16;
                    MaxPanelPerProject = 16;
                    MaxUnderfloorCircuitsPerRoom = 2;
                    MaxRoomsPerProject = 8;
                    MaxHeatEmittersPerProject = 8;
                    MaxInvertersPerProject = 1;
                    MaxColumnsPerProject = 2;
                    MaxHydraulicFixturesPerProject = 8;
                    break;
                case "lt":
                case "lite":
                    MaxLevelsPerBuilding = 3;
                    MaxFlatsPerLevel = 3;
                    MaxRoomsPerFlat = 8;
                    MaxFortiaPerPanel = 16;
                    MaxPanelPerProject = 16;
                    MaxUnderfloorCircuitsPerRoom = 2;
                    MaxRoomsPerProject = 12;
                    MaxInvertersPerProject = 1;
                    MaxHeatEmittersPerProject = 12;
                    MaxColumnsPerProject = 9999;
                    MaxHydraulicFixturesPerProject = 32;
                    break;
                case "std":
                case "certificate":
                case "standard":
                    MaxLevelsPerBuilding = 5;
                    MaxFlatsPerLevel = 5;
                    MaxRoomsPerFlat = 8;
                    MaxFortiaPerPanel = 32;
                    MaxPanelPerProject = 16;
                    MaxUnderfloorCircuitsPerRoom = 3;
                    MaxRoomsPerProject = 24;
                    MaxInvertersPerProject = 2;
                    MaxHeatEmittersPerProject = 24;
                    MaxColumnsPerProject = 9999;
                    MaxHydraulicFixturesPerProject = 64;
                    break;
                // These editions keep every starting limit except the inverter count, and keep
                // printing on and reports unwatermarked.
                case "pro":
                case "professional":
                case "subscription":
                case "multiuser":
                case "leased":
                case "beta":
                    MaxInvertersPerProject = 2;
                    break;
                // The student edition leaves room, underfloor and project-wide counts at their
                // starting values.
                case "student":
                    MaxLevelsPerBuilding = 3;
                    MaxFlatsPerLevel = 1;
                    MaxPanelPerProject = 3;
                    MaxFortiaPerPanel = 8;
                    MaxInvertersPerProject = 1;
                    WatermarkedReports = true;
                    WatermarkText1 = "VelmeMex";
                    WatermarkText2 = "Student Edition";
                    break;
                // Reached by unknown and empty editions and by any edition with a negative day
                // count.
                default:
                    CanPrint = false;
                    WatermarkedReports = true;
                    MaxPanelPerProject = 3;
                    MaxFortiaPerPanel = 6;
                    MaxPeoplePerActivity = 8;
                    MaxAreaPerActivity = 64;
                    break;
            }
            #endregion
            #region Restrictions by application
            // Case-insensitive substring tests in this order, so only the first match applies.
            // Both electrical branches reset flat and room limits to 999999 whatever the edition,
            // including trial and default.
            if (application.ToLowerInvariant().Contains("electricalinst"))
            {
                MaxFlatsPerLevel = 999999;
                MaxRoomsPerFlat = 999999;
                MaxRoomsPerProject = 999999;
            }
            else if (application.ToLowerInvariant().Contains("electricaldesign"))
            {
                MaxFlatsPerLevel = 999999;
                MaxRoomsPerFlat = 999999;
                MaxRoomsPerProject = 999999;
            }
            else if (application.ToLowerInvariant().Contains("plumbingdesign"))
            {
                #region PlumbingDesign restictions by edition
                // This test uses the possibly cleared local edition, so an expired lite or
                // standard licence skips it and keeps the room limit from the default branch.
                if (edition.ToLowerInvariant() == "lite" || edition.ToLowerInvariant() == "lt")
                {
                    MaxRoomsPerProject = 6;
                }
                else if (edition.ToLowerInvariant() == "standard" || edition.ToLowerInvariant() == "std")
                {
                    MaxRoomsPerProject = 12;
                }
                #endregion
            }
            #endregion
        }
        /// <summary>
        /// Lines joined with newline characters: an expiry banner, a restrictions heading for
        /// editions other than pro or professional, one line per blocked flag, per-application
        /// limits for limited editions that can save, and a remaining-count line.
        /// </summary>
        public string Description()
        {
            var description = new List<string>();
            // License.Instance must be non-null here, since its Status is read for any expired
            // count.
            if (_DaysRemaining < 0 &&  License.Instance.Status!= Status.NotFound) description.Add("-----" + localizer.GetString("LicenseHasExpired") + "-----");
            switch (_Edition.ToLowerInvariant())
            {
                case "pro":
                case "professional":
                    break;
                default:
                    description.Add(localizer.GetString("RestrictionsApply"));
                    break;
            }
            if (!CanSave) description.Add("- " + localizer.GetString("NoSave"));
            if (!CanPrint) description.Add("- " + localizer.GetString("NoPrint"));
            if (WatermarkedReports) description.Add("- " + localizer.GetString("WatermarkedReports"));
            switch (_Edition.ToLowerInvariant())
            {
                case "student":
                    description.Add("- " + localizer.GetString("ProfessionalUseForbidden"));
                    break;
                // The factory-built sets pass an empty edition, so they land here and list no
                // limits.
                case "":
                case "none":
                case "pro":
                case "professional":
                case "trial":
                case "leased":
                    break;
                default:
                    {
                        // Limit lines are left out whenever saving is blocked.
                        if (CanSave)
                        {
                            // The application is matched by exact lower-case name here, unlike the
                            // substring tests in the constructor.
                            switch (application.ToLowerInvariant())
                            {
                                case "thermocad":
                                case "heating":
                                    description.Add("- " + Merge(localizer.GetString("MaxLevelsPerBuilding"), MaxLevelsPerBuilding.ToString()));
                                    description.Add("- " + Merge(localizer.GetString("MaxFlatsPerLevel"), MaxFlatsPerLevel.ToString()));
                                    description.Add("- " + Merge(localizer.GetString("MaxRoomsPerFlat"), MaxRoomsPerFlat.ToString()));
                                    description.Add("- " + Merge(localizer.GetString("MaxUnderfloorCircuitsPerRoom"), MaxUnderfloorCircuitsPerRoom.ToString()));
                                    break;
                                case "panelcad":
                                case "electricaldesign":  
                                case "eletrical design":
                                    description.Add("- " + Merge(localizer.GetString("MaxLevelsPerBuilding"), MaxLevelsPerBuilding.ToString()));
                                    description.Add("- " + Merge(localizer.GetString("MaxPanelPerProject"), MaxPanelPerProject.ToString()));
                                    description.Add("- " + Merge(localizer.GetString("MaxFortiaPerPanel"), MaxFortiaPerPanel.ToString()));
                                    break;
                                case "heatingdesign":
                                    description.Add("- " + Merge(localizer.GetString("MaxRoomsPerProject"), MaxRoomsPerProject.ToString()));
                                    description.Add("- " + Merge(localizer.GetString("MaxHeatEmittersPerProject"), MaxHeatEmittersPerProject.ToString()));
                                    description.Add("- " + Merge(localizer.GetString("MaxHeatColumnsPerProject"), MaxColumnsPerProject.ToString()));
                                    break;
                                case "epacad":
                                    break;
                                case "documentation":
                                    break;
                                default:
                                    break;
                            }
                        }
                    }
                    break;
            }
            // For example, 12 adds the line, while 31 or more, or any negative count, adds
            // nothing.
            if (_DaysRemaining< 31 && _DaysRemaining >=0 ) description.Add("- " + Merge(localizer.GetString("ActivationsLeft"), _DaysRemaining.ToString()));
            return string.Join("\n", description);
        }
        private static string Merge(string template, string value)
        {
            return "";
        }
        /// <summary>
        /// True only while a debugger is attached, whatever the edition.
        /// </summary>
        public bool HasDrawingEditor { get { return Debugger.IsAttached; } }
    }
}
