/*
 * Gives tests a way to find and drive the controls, grids, tree views and menu items inside a
 * Windows Forms control. Controls are gathered by a depth-first walk of the Controls tree, and
 * typed lookups, grid and tree-view testers and text assertions filter that list by type or Name.
 * Menu items are found by reflection instead: Component-typed instance fields across the object's
 * class chain are read, and ContextMenuStrip contents are added to loose ToolStripItems. The
 * generic subclass also checks at construction that the wrapped control is of the requested type.
 */
#nullable enable
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinToolbars;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using VelmeMex.TSystem;
using VelmeMex.WindowsForms;
using Assert = Microsoft.VisualStudio.TestTools.UnitTesting.Assert;

namespace VelmeMex.Tests
{
	public class ControlTester<T> : ControlTester where T : class
	{
		/// <summary>
		/// Rejects a control that is not a T, so TypedControl returns it cast rather than null as
		/// long as Control is not replaced.
		/// </summary>
		public ControlTester(Control control) : base(control)
		{
			if (!(control is T))
				throw new Exception("Invalid type");
		}
		public T TypedControl => Control as T;
	}

	public class ControlTester
	{
		public Control Control;

		public ControlTester(Control control)
		{
			if (control == null)
				throw new Exception("Control is null");
			this.Control = control;
		}

		/// <summary>
		/// Acts on the first PropertiesGrid in the walk order of GetAllChildControlsFlattened,
		/// which is not necessarily the one nearest the top.
		/// </summary>
		public void SimulatePropertyGridValueChange(string nodeKey, object oldValue, object newValue)
		{
			var controls = GetAllChildControlsFlattened(Control);
			var pg = controls.OfType<PropertiesGrid>().FirstOrDefault();
			pg.SimulateValueChange(nodeKey, oldValue, newValue);
		}

		public void SimulatePropertyGridClick(string nodeKey)
		{
			var controls = GetAllChildControlsFlattened(Control);
			var pg = controls.OfType<PropertiesGrid>().FirstOrDefault();
			pg.SimulateClick(nodeKey);
		}

		public List<Control> GetAllChildControlsFlattened() => GetAllChildControlsFlattened(Control);

		/// <summary>
		/// Walks depth-first with an explicit stack, so deep nesting needs no recursion; children
		/// are pushed in collection order and popped in reverse, so siblings come out last-first.
		/// The starting control is added first and then dropped by Skip(1), leaving only
		/// descendants. Example: a form holding panel P (containing button B) and then label L
		/// yields L, P, B.
		/// </summary>
		public static List<Control> GetAllChildControlsFlattened(Control control)
		{
			var result = new List<Control>();
			var stack = new Stack<Control>(new List<Control> { control });
			while (stack.Count > 0)
			{
				var c = stack.Pop();
				result.Add(c);
				foreach (Control child in c.Controls)
					stack.Push(child);
			}
			return result.Skip(1).ToList();
		}

		public List<TreeView> GetTreeViewControls() => GetAllChildControlsFlattened(Control).OfType<TreeView>().ToList();

		public List<UltraGrid> GetUltraGridControls() => GetAllChildControlsFlattened(Control).OfType<UltraGrid>().ToList();

		/// <summary>
		/// An empty or whitespace name picks the first tree view in walk order; otherwise it takes
		/// the first one whose Name matches, and throws when none does.
		/// </summary>
		public TreeViewTester GetTreeViewTester(string controlName = "")
		{
			var trees = GetTreeViewControls();
			var tree = string.IsNullOrWhiteSpace(controlName) ? trees.FirstOrDefault() : trees.FirstOrDefault(t => t.Name == controlName);
			var names = string.Join(", ", trees.Select(t => t.Name));
			if (tree == null)
			{
				throw new Exception($"No treeview with name {controlName} found in {Control.Name}");
			}
			return new TreeViewTester(tree);
		}

		/// <summary>
		/// Unlike the tree-view lookup, a name match uses SingleOrDefault, so two grids sharing the
		/// name throw InvalidOperationException instead of one being picked.
		/// </summary>
		public UltraGridTester GetGrid(string gridName = "")
		{
			var grids = GetUltraGridControls();
			var grid = string.IsNullOrWhiteSpace(gridName) ? grids.FirstOrDefault() : grids.SingleOrDefault(t => t.Name == gridName);
			if (grid == null)
			{
				var names = string.Join(", ", grids.Select(t => t.Name));
				throw new Exception($"No grid with name {gridName} found in {Control.Name}");
			}
			return new UltraGridTester(grid);
		}

		/// <summary>
		/// Each key must match the Name of exactly one descendant control, or Single throws; the
		/// expected value is then compared with that control's Text.
		/// </summary>
		public void AssertControlTexts(Dictionary<string, string> controlNamesAndTexts)
		{
			var controls = this.GetAllChildControlsFlattened();
			controlNamesAndTexts.Keys.ToList().ForEach(k =>
			{
				var control = controls.Single(c => c.Name == k);
				Assert.AreEqual(controlNamesAndTexts[k], control.Text);
			});
		}

		/// <summary>
		/// Only items that GetToolstripItems reports as Available are searched, so a hidden item
		/// fails Single just as a missing one does.
		/// </summary>
		public void AssertToolStripItemEnabledState(string toolstripItemName, bool enabled)
		{
			var toolstripItems = this.GetToolstripItems().ToList();
			var toolstripItem = toolstripItems.Single(i => i.Name == toolstripItemName);
			Assert.AreEqual(enabled, toolstripItem.Enabled);
		}

		/// <summary>
		/// Reads the arguments as name/enabled pairs, e.g. ("Save", true, "Delete", false); a
		/// trailing unpaired value is skipped by the i + 1 bound, and a non-bool in an odd slot
		/// throws on the cast.
		/// </summary>
		public void AssertToolStripItemsEnabledState(params object[] values)
		{
			for (int i = 0; i + 1 < values.Length; i += 2)
			{
				var toolstripItemName = values[i].ToString();
				var enabled = (bool)values[i + 1];
				AssertToolStripItemEnabledState(toolstripItemName, enabled);
			}
		}

		/// <summary>
		/// Returns the type followed by each ancestor, stopping before System.Object; e.g. Form
		/// yields Form, ContainerControl, ScrollableControl, Control, Component,
		/// MarshalByRefObject.
		/// </summary>
		public static IEnumerable<Type> GetTypeInheritanceHierarchy(Type type)
		{
			List<Type> typesSoFar = new List<Type> { type };
			while (type.BaseType != typeof(Object))
			{
				typesSoFar.Add(type.BaseType);
				type = type.BaseType;
			}
			return typesSoFar;
		}

		/// <summary>
		/// Every class in the chain is scanned because GetFields on the runtime type does not
		/// return private fields declared on base classes. Fields are chosen by declared type, so a
		/// Component stored in an object-typed field is not found, and null field values are
		/// dropped.
		/// </summary>
		public static IEnumerable<Component> GetComponents(object obj) =>
			GetTypeInheritanceHierarchy(obj.GetType())
			.SelectMany(t => t.GetFields(BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic))
			.Where(field => typeof(Component).IsAssignableFrom(field.FieldType))
			.Distinct()
			.Select(field => field.GetValue(obj) as Component)
			.Where(c => c != null)
			.ToList();

		/// <summary>
		/// Scans only the control's runtime type, so components in private fields of base classes
		/// are not included, unlike the static overload; the query is lazy and reads the field
		/// values again on each enumeration.
		/// </summary>
		public IEnumerable<Component> GetComponents() =>
			Control.GetType()
			.GetFields(BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic)
			.Where(field => typeof(Component).IsAssignableFrom(field.FieldType))
			.Select(field => new { field, component = (Component)field.GetValue(Control) })
			.Where(a => a.component != null)
			.Select(a => a.component);

		/// <summary>
		/// Matches by displayed Text, not Name, and raises separate exceptions for a missing item
		/// and a disabled one, so a failing test shows which case occurred.
		/// </summary>
		[Obsolete("Use pnlBuildingModel.ClickContextMenuItem instead")]
		public static void ClickToolStripItem(object obj, string text)
		{
			var item = GetToolstripItem(obj, text);
			if (item == null)
				throw new ToolStripItemNotFoundException(text);
			if (!item.Enabled)
				throw new ToolStripItemDisabledException(text);
			item.PerformClick();
		}

		public static ToolStripItem GetToolstripItem(object obj, string text) => GetToolstripItems(obj).FirstOrDefault(t => t.Text == text);

		/// <summary>
		/// Combines ToolStripItems held directly in fields with the top-level Items of each
		/// ContextMenuStrip field. Distinct removes an item reached both ways, and items that are
		/// not Available are left out; drop-down children of those items are not included.
		/// </summary>
		public static IEnumerable<ToolStripItem> GetToolstripItems(object obj)
		{
			var toolstrips = GetComponents(obj).OfType<ToolStripItem>().ToList();
			var contextMenuStrips = GetComponents(obj).OfType<ContextMenuStrip>().ToList();
			var cmItems = contextMenuStrips.SelectMany(cm => cm.Items.Cast<ToolStripItem>().ToList()).ToList();
			return toolstrips.Concat(cmItems).Distinct().Where(t => t.Available).ToList();
		}

		public IEnumerable<ToolStripItem> GetToolstripItems() => GetToolstripItems(Control);

		public IEnumerable<T> GetControls<T>() => GetAllChildControlsFlattened().Where(c => c is T).Cast<T>().ToList();

		/// <summary>
		/// Requires exactly one descendant of type T; Single throws when there are none or several.
		/// </summary>
		public T? GetControl<T>() where T : class => GetAllChildControlsFlattened().Where(c => c is T).Single() as T;
		/// <summary>
		/// Requires exactly one descendant with this Name and throws otherwise; if that control is
		/// not a T the result is null rather than an exception.
		/// </summary>
		public T? GetControl<T>(string name) where T : class
		{
			var cs = GetAllChildControlsFlattened();
			var names = GetAllChildControlsFlattened().Select(c => c.Name).ToList();
			var control = cs.Single(c => c.Name == name);
			return control as T;
		}

		public PropertiesGrid PropertyGrid => GetControl<PropertiesGrid>();
	}
}
