/*
 * Static helpers let VB and C# tests drive the running application through its test bed: its main
 * form, the focused panel, the ribbon, and the grids, trees and input controls inside them. Most
 * members go through FocusedPanelTester, which wraps whatever panel has focus at the moment of the
 * call, so the same call reaches different controls after the focus moves. Setters mimic user
 * input, and several first force a different value so that change handlers run even when the
 * target value is already set. Many lookups use Single or First, so a missing or ambiguous match
 * throws instead of returning null.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinToolbars;
using Infragistics.Win.UltraWinTree;
using VelmeMex.Applications;
using VelmeMex.Applications.MainForms;
using VelmeMex.Libraries.WindowsForms;
using VelmeMex.Projects;
using VelmeMex.Serialization;
using VelmeMex.WindowsForms;
using VelmeMex.WindowsForms.XControls;
using ComboBox = System.Windows.Forms.ComboBox;

namespace VelmeMex.Tests
{
    /// <summary>
    /// Provide accessors that improve code descriptiveness when accessing application components in tests.
    /// Examples: app, frm, project.
    /// Marked as a Visual Basic module, so VB tests that import VelmeMex.Tests call its members
    /// unqualified (Click..., frm), as they call those of their own modules.
    /// </summary>
    [Microsoft.VisualBasic.CompilerServices.StandardModule]
    public static class Abbreviations
    {
        /// <summary>
        /// The `as` cast yields null when the current application is not a FormsApplication.
        /// </summary>
        public static FormsApplication app => VelmeMex.Applications.Application.Current as FormsApplication;
        public static string ActiveTabKey => frm.ActiveRibbonTabKey;
        /// <summary>
        /// Read from TestBed.Current on every access, so every frm-based helper follows whichever
        /// main form the current test bed holds, including after Reset.
        /// </summary>
        public static frmProjectMain frm => TestBed.Current.mainForm;
        /// <summary>
        /// Unlike app, this uses a direct cast, so a current application of another type throws
        /// InvalidCastException instead of returning null.
        /// </summary>
        public static frmRefLibraries frmLib => ((FormsApplication)VelmeMex.Applications.Application.Current).LibrariesForm;
        public static void Reset() => TestBed.Current.Reset();
        /// <summary>
        /// A new tester is built on each access around the panel focused at that moment, so nothing
        /// is cached between calls.
        /// </summary>
        public static ControlTester FocusedPanelTester => new ControlTester(frm.FocusedPanel);
        public static ControlTester FocusedLibPanelTester => new ControlTester(frmLib.FocusedPanel);
        /// <summary>
        /// The focused panel must contain exactly one UltraGrid, or Single throws.
        /// </summary>
        public static UltraGridTester FocusedPanelGridTester => new UltraGridTester(FocusedPanelTester.GetControls<UltraGrid>().Single());
        public static TreeViewTester FocusedPanelTreeTester => FocusedPanelTester.GetTreeViewTester("");
        public static TreeViewTester GetTreeViewTester(string treeName = "") => FocusedPanelTester.GetTreeViewTester(treeName);
        public static TreeView GetTreeView(string treeName = "") => FocusedPanelTester.GetTreeViewTester(treeName).TreeViewControl;
        /// <summary>
        /// Matches Name exactly and returns null when no tree matches, so the default empty name
        /// only finds unnamed trees.
        /// </summary>
        public static UltraTree GetUltraTree(string treeName = "")
            => FocusedPanelTester.GetControls<UltraTree>().FirstOrDefault(x => x.Name == treeName);
        public static TreeViewTester GetLibTree(string treeName = "") => FocusedLibPanelTester.GetTreeViewTester(treeName);
        public static IEnumerable<TreeNode> GetTreeNodesFlattened(string treeName = "") => FocusedPanelTester.GetTreeViewTester(treeName).GetAllNodesFlattened();
        public static string GetTreeTextualRepresentation(string treeName = "") => FocusedPanelTester.GetTreeViewTester(treeName).GetTextualRepresentation();
        public static string GetGridTextualRepresentation(string gridName = "") => FocusedPanelTester.GetGrid(gridName).GetTextualRepresentation();

        /// <summary>
        /// Only the grid's top-level Rows are searched; when no row matches, null is both assigned
        /// as the active row and returned.
        /// </summary>
        public static UltraGridRow ActivateGridRow(string gridName, Func<UltraGridRow, bool> rowSelector)
        {
            var grid = FocusedPanelTester.GetGrid(gridName).GridControl;
            var row = grid.Rows.Cast<UltraGridRow>().FirstOrDefault(rowSelector);
            grid.ActiveRow = row;
            return row;
        }

        public static void ClearRowSelection(string gridName)
        {
            var grid = FocusedPanelTester.GetGrid(gridName).GridControl;
            grid.Selected.Rows.Clear();
        }

        public static bool GetToolEnabledState(string toolName)
        {
            return frm.Toolset.GetTool(toolName).Enabled;
        }

        /// <summary>
        /// Replaces the selection instead of adding to it: the existing selection is cleared first,
        /// so a selector that matches nothing leaves no rows selected.
        /// </summary>
        public static UltraGridRow[] SelectGridRows(string gridName, Func<UltraGridRow, bool> rowSelector)
        {
            var grid = FocusedPanelTester.GetGrid(gridName).GridControl;
            var rows = grid.Rows.Cast<UltraGridRow>().Where(rowSelector)
                                .ToArray();
            grid.Selected.Rows.Clear();
            grid.Selected.Rows.AddRange(rows);
            return rows;
        }

        public static string GetRibbonTextualRepresentation() { return frm.GetRibbonTextualRepresentation(); }
        public static string GetRibbonTabTextualRepresentation(string tabKey) { return frm.GetRibbonTabTextualRepresentation(tabKey); }
        public static object GetGridDataSource(string gridName = "")
            => ((UltraGrid)FocusedPanelTester.GetGrid(gridName).Control).DataSource;
        public static IEnumerable<UltraGrid> GetFocusedPanelGrids() => FocusedPanelTester.GetControls<UltraGrid>().ToList();
        /// <summary>
        /// Matching is a case-insensitive substring test on the control name, and exactly one grid
        /// must match; for example "order" matches "gridOrders".
        /// </summary>
        public static UltraGridTester GetFocusedPanelGridTester(string nameLike)
            => new UltraGridTester(FocusedPanelTester.GetControls<UltraGrid>()
                .Single(c => c.Name.ToLowerInvariant().Contains(nameLike.ToLowerInvariant())));
        public static void PressCopyShortcut() => frm.ProcessKeyStroke(false, true, false, Keys.C);
        public static void PressPasteShortcut() => frm.ProcessKeyStroke(false, true, false, Keys.V);
        public static void PressDeleteKey() => frm.ProcessKeyStroke(false, false, false, Keys.Delete);
        public static void PressUndoKey() => frm.ProcessKeyStroke(false, true, false, Keys.Z);
        /// <summary>
        /// The count is read once before any key press, and each press sends one undo keystroke; a
        /// count of zero sends none.
        /// </summary>
        public static void UndoAll() => Enumerable.Range(1, frm.NumberOfUndoableActions).ToList().ForEach(k => PressUndoKey());
        public static void RedoAll() => Enumerable.Range(1, frm.NumberOfRedoableActions).ToList().ForEach(k => PressRedoKey());
        public static void PressRedoKey() => frm.ProcessKeyStroke(false, true, false, Keys.Y);
        public static void PressESCKey() => frm.ProcessKeyStroke(false, false, false, Keys.Escape);
        /// <summary>
        /// Undoes the last action and immediately redoes it, leaving the same state if both steps
        /// replay correctly.
        /// </summary>
        public static void UndoRedo()
        {
            Abbreviations.PressUndoKey();
            Abbreviations.PressRedoKey();
        }

        /// <summary>
        /// Searches every descendant control of the main form, not just the focused panel, and
        /// throws unless exactly one control of type T exists.
        /// </summary>
        public static T GetPanel<T>()
            => ControlTester.GetAllChildControlsFlattened(frm).OfType<T>().Single();

        public static Project project => TestBed.Current.project;
        public static void ClickRibbonTab(string tabKey) => frm.ClickRibbonTab(tabKey);
        public static void ClickRibbonTabGeneral() => ClickRibbonTab("TabGeneral");
        public static void ClickRibbonButton(string key) => frm.ClickRibbonButton(key);
        public static string SelectedTreeNodeName => FocusedPanelTreeTester.TreeViewControl.SelectedNode.Name;
        public static TreeNode SelectTreeNode(string treeName, string nodeName) 
            => FocusedPanelTester.GetTreeViewTester(treeName).SelectNode(nodeName);

        /// <summary>
        /// Nodes are searched in FlattenNodes order and the first match wins; if none match, the
        /// tree's selection is set to null and null is returned.
        /// </summary>
        public static TreeNode SelectTreeNode(string treeName, Func<TreeNode, bool> nodeSelector) 
        {
            var treeViewTester = FocusedPanelTester.GetTreeViewTester(treeName);
            var node = treeViewTester.FlattenNodes().FirstOrDefault(nodeSelector);
            treeViewTester.TreeViewControl.SelectedNode = node;
            return node;
        }
        
        public static TreeNode SelectTreeNodeWithText(string treeName, string nodeText) 
            => FocusedPanelTester.GetTreeViewTester(treeName).SelectNodeWithText(nodeText);
        public static TreeNode SelectTreeNodeByTextPath(string treeName, string textPath) 
            => FocusedPanelTester.GetTreeViewTester(treeName).SelectNodeByTextPath(textPath);

        public static ComboBox GetCombo(string comboName) => FocusedPanelTester.GetControl<ComboBox>(comboName);
        public static Control GetControl(string controlName) => FocusedPanelTester.GetControl<Control>(controlName);
        public static string GetComboValue(string comboName) => FocusedPanelTester.GetControl<ComboBox>(comboName).Text;
        public static object GetComboValueObj(string comboName) => FocusedPanelTester.GetControl<ComboBox>(comboName).SelectedItem;
        public static object GetComboValueXItem(string comboName) {
            var combo = FocusedPanelTester.GetControl<ComboBox>(comboName);
            if (combo.SelectedItem == null) return null;
            return ((XComboItem)combo.SelectedItem).Item;
        }

        /// <summary>
        /// Exactly one item's ToString must equal stringifiedValue, or Single throws. The control
        /// is fetched again for the Text assignment, which still resolves to the focused panel's
        /// combo.
        /// </summary>
        public static void SetComboValue(string comboName, string stringifiedValue)
        {
            var combo =  FocusedPanelTester.GetControl<ComboBox>(comboName);
            var items = combo.Items.Cast<object>().Select(i => i.ToString()).ToList();
            var itemToSelect = combo.Items.Cast<object>().Single(i => i.ToString() == stringifiedValue);
            // emulate user selection by first assigning the SelectedItem property, and then assigning the Text property
            combo.SelectedItem = itemToSelect;
            FocusedPanelTester.GetControl<ComboBox>(comboName).Text = stringifiedValue;
        }

        /// <summary>
        /// Items must be XComboItem. When the first item wraps an Enum, items are compared by
        /// unboxed int value, so itemToSelect may be the enum value or its int; otherwise object
        /// Equals is used. An empty combo throws on First.
        /// </summary>
        public static void SetComboValueX(string comboName, object itemToSelect)
        {
             var combo =  FocusedPanelTester.GetControl<ComboBox>(comboName);
            var items = combo.Items.Cast<XComboItem>().ToList();
            if(items.First().Item is Enum)
                combo.SelectedItem = items.Single(i => (int)(object)i.Item == (int)itemToSelect);
            else
                combo.SelectedItem = items.Single(i => Equals((object)i.Item, itemToSelect));
        }




        public static decimal GetNumericUpDownValue(string numericUpDownName) => FocusedPanelTester.GetControl<NumericUpDown>(numericUpDownName).Value;
        /// <summary>
        /// Formats with the "N" pattern in invariant culture, so 1234.5 with decimals 2 gives
        /// "1,234.50".
        /// </summary>
        public static string GetNumericUpDownStringValue(string numericUpDownName, int decimals)
        {
            var numericUpDown = FocusedPanelTester.GetControl<NumericUpDown>(numericUpDownName);
            return numericUpDown.Value.ToString(string.Format("N{0}", decimals), System.Globalization.CultureInfo.InvariantCulture);
        }

        public static void SetNumericUpDownValue(string numericUpDownName, decimal newValue)
        {
            var numericUpDown = FocusedPanelTester.GetControl<NumericUpDown>(numericUpDownName);
            // Setting Value to its current value raises no ValueChanged, so it is first moved away
            // by 0.001 to force the change handlers to run. If newValue - 0.001 falls below
            // Minimum, it is moved up by 0.001 instead.
            if (numericUpDown.Value == newValue)
                numericUpDown.Value = newValue - 0.001M >= numericUpDown.Minimum ? newValue - 0.001M : newValue + 0.001M;
            // For example, with Value 5 and Minimum 5, 4.999 is below the minimum, so the value
            // goes to 5.001 and then back to 5.
            numericUpDown.Value = newValue;
        }

        public static void SetTextBoxValue(string textboxName, string newValue) => FocusedPanelTester.GetControl<TextBox>(textboxName).Text = newValue;
        public static string GetTextBoxValue(string textboxName) => FocusedPanelTester.GetControl<TextBox>(textboxName).Text;
        
        /// <summary>
        /// Uses the same trick as SetNumericUpDownValue: when the box already has the requested
        /// state, it is first flipped to the opposite state, so setting the final state is a real
        /// change and its handlers run.
        /// </summary>
        public static void SetCheckBoxValue(string checkBoxName, bool isChecked)
        {
            var checkBox = FocusedPanelTester.GetControl<CheckBox>(checkBoxName);
            var value = isChecked ? CheckState.Checked : CheckState.Unchecked;
            if (checkBox.CheckState == value)
            {
                var temp = value == CheckState.Checked ? CheckState.Unchecked : CheckState.Checked;
                checkBox.CheckState = temp;
            }
            checkBox.CheckState = value;
        }
        public static void SetRadioChecked(string radioButtonName)
        {
            var radioButton = FocusedPanelTester.GetControl<RadioButton>(radioButtonName);
            radioButton.Checked = true;
        }

        /// <summary>
        /// Values fill consecutive visible columns starting at column 0 of the given row; a null
        /// entry leaves that cell untouched.
        /// </summary>
        public static void SetUltraGridCellValues(string gridName, int rowIndex, params object[] cellValues)
        {
            for (int i = 0; i < cellValues.Length; i++)
                SetUltraGridCellValue(gridName, rowIndex, i, cellValues[i]);
        }

        /// <summary>
        /// columnIndex counts only the non-hidden columns of band 0. For example, with columns A
        /// (hidden), B and C, index 0 writes to B. A null cellValue returns before the grid is
        /// looked up.
        /// </summary>
        public static void SetUltraGridCellValue(string gridName, int rowIndex, int columnIndex, object cellValue)
        {
            if (cellValue == null) return;
            var grid = FocusedPanelTester.GetControl<UltraGrid>(gridName);
            var visibleColumns = grid.DisplayLayout.Bands[0].Columns.Cast<UltraGridColumn>().Where(c => !c.Hidden).ToList();
            grid.Rows[rowIndex].Cells[visibleColumns[columnIndex].Key].Value = cellValue;
        }

        public static bool GetRibbonStateButtonValue(string stateButtonName)
        {
            return frm.GetRibbonStateButtonCheckedValue(stateButtonName);
        }

        public static ToolBase GetRibbonTool(string toolName)
        {
            return frm.GetRibbonTool(toolName);
        }

        /// <summary>
        /// Returns the combo item whose ToString equals the reported value, and otherwise the raw
        /// value itself; if several items match, SingleOrDefault throws.
        /// </summary>
        public static object GetRibbonComboValue(string comboName)
        {
            var value = frm.GetRibbonComboValue(comboName);
            var items = frm.GetRibbonComboItems(comboName);
            var item = items.SingleOrDefault(i => i.ToString() == value);
            if (item != null)
                return item;
            return value;
        }

        public static string GetRibbonContents()
        {
            return frm.GetRibbonContents();
        }
        public static RibbonGroup GetRibbonGroup(string groupKey)
        {
            return frm.GetRibbonGroup(groupKey);
        }
        
        public static IEnumerable<object> GetRibbonComboItems(string comboName)
        {
            return frm.GetRibbonComboItems(comboName);
        }

        public static IEnumerable<object> GetRibbonGalleryItems(string galleryName)
        {
            return frm.GetRibbonGalleryItems(galleryName);
        }
        
        public static object GetRibbonGalleryValue(string galleryName)
        {
            return frm.GetRibbonGalleryValue(galleryName);
        }

        public static void ClickSelectRibbonComboItem(string comboName, object value)
        {
            frm.ClickSelectRibbonComboItem(comboName, value);
        }

        /// <summary>
        /// Picks an index in the range from 0 to Count minus 1 with a time-seeded Random, so the
        /// item differs between runs. An empty combo throws when indexing. Selection goes through
        /// SetRibbonComboValue, not a click.
        /// </summary>
        public static object ClickSelectRandomRibbonComboItem(string comboName)
        {
            var items = frm.GetRibbonComboItems(comboName).ToList();
            var seed = new Random(DateTime.Now.Millisecond);
            var randomIndex = seed.Next(items.Count);
            var randomItem = items[randomIndex];
            SetRibbonComboValue(comboName, randomItem);
            return randomItem;
        }

        public static void SetRibbonPopupMenuValue(string popupMenuKey, string value)
        {
            frm.SetRibbonPopupMenuValue(popupMenuKey, value);
        }

        public static void SetRibbonComboValue(string comboName, string value)
        {
            frm.SetRibbonComboValue(comboName, value);
        }

        public static void SetRibbonComboValue(string comboName, object value)
        {
            frm.SetRibbonComboValue(comboName, value);
        }

        public static void SetRibbonGalleryValue(string galleryName, object value)
        {
            frm.SetRibbonGalleryValue(galleryName, value);
        }

        public static decimal GetRibbonNumericUpDownValue(string numericUpDownName)
        {
            return frm.GetRibbonNumericUpDownValue(numericUpDownName);
        }
        public static void SetRibbonNumericUpDownValue(string numericUpDownName, decimal value)
        {
            frm.SetRibbonNumericUpDownValue(numericUpDownName, value);
        }

        public static string RibbonContents => frm.GetRibbonContents();

        /// <summary>
        /// Clears every check in the tree first, so afterwards only the node chosen by
        /// CheckTreeNode is checked.
        /// </summary>
        public static TreeNode CheckSingleTreeNode(string treeName, string nodeTextOrName)
        {
            UncheckAllNodes(treeName);
            var checkedNode= CheckTreeNode(treeName, nodeTextOrName);
            return checkedNode;
        }

        /// <summary>
        /// Matches a substring of either Text or Name, and exactly one node may match; for example,
        /// "Wall" with nodes "Wall" and "Wall 2" throws.
        /// </summary>
        public static TreeNode CheckTreeNode(string treeName, string nodeTextOrName)
        {
            var  nodes = FocusedPanelTester.GetTreeViewTester(treeName).FlattenNodes().ToList();
            var node = nodes.Single(n=> n.Text.Contains(nodeTextOrName) || n.Name.Contains(nodeTextOrName));
            if (node == null) return null;
            node.Checked = true;
            return node;
        }

        /// <summary>
        /// After clearing, the tree is re-read; any node still checked, for example one re-checked
        /// by an event handler, makes this throw.
        /// </summary>
        public static void UncheckAllNodes(string treeName)
        {
            var  nodes = FocusedPanelTester.GetTreeViewTester(treeName).FlattenNodes().ToList();
            nodes.ForEach(n => n.Checked = false);
            var checkedNodes = nodes.Where(n => n.Checked).ToList();
            if (checkedNodes.Any())
                throw new Exception();
        }
    }
}
