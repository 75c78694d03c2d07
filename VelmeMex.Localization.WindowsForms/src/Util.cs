/*
 * Copies translated text from a dictionary keyed by control or item name onto a Windows Forms
 * control tree. Localize first gathers candidate controls recursively through
 * GetControlsForLocalization and sets each one's Text when its Name is a key. It can also set
 * first-band grid column captions and tooltips. It then gathers tool strip and context menu items
 * through GetToolStripItemsForTranslation and translates them by Name. The
 * LocalizeGridCaptionsAndToolTips overloads write translations into Column descriptors instead of
 * live controls. A missing key leaves the current text unchanged.
 */
using Infragistics.Win;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinTabControl;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
using static VelmeMex.WindowsForms.Infragistics.Grids;

namespace VelmeMex.Localization.WindowsForms
{
    public class Util
    {
        public static string CurrentLanguage;

        /// <summary>
        /// Loads the string table named by XMLFile, applies it to Panel, and hands the same
        /// dictionary back so the caller can look up further strings from it.
        /// </summary>
        private static Dictionary<string, string> LocalizeFromXML(Control Panel, string XMLFile, bool LocalizeGridHeaderCaptionsAndToolTips = false)
        {
            Dictionary<string, string> StringsFromXml = ResourceFiles.GetStrings(XMLFile, true);
            Localize(Panel, StringsFromXml, LocalizeGridHeaderCaptionsAndToolTips);

            return StringsFromXml;
        }

        /// <summary>
        /// Переводит все строки формы
        /// со значениями из Strings
        /// Strings - это перечень с ключами
        /// Ключи - это имена компонентов. Если встречается в форме - перевести.
        /// Отдельное поведение: если на форме кнопка Button1 и в массиве строка с именем Button1_ToolTip, то подписывается тул-тип.
        /// </summary>
        /// <param name="Panel"></param>
        /// <param name="Strings"></param>
        /// <param name="LocalizeGridHeaderCaptionsAndToolTips">Если выставить в true, то аботает костыль, который подрегуливает названия заголовков грида и тул-типы</param>
        public static void Localize(Control Panel, VelmeMex.Localization.LocalizedStrings Strings, bool LocalizeGridHeaderCaptionsAndToolTips = false)
        {
            // Forwards the wrapped dictionary to the dictionary overload, which does all the work.
            Localize(Panel, Strings.StringsDictionary, LocalizeGridHeaderCaptionsAndToolTips);
        }

        public static void Localize(Control Panel, Dictionary<string, string> Strings, bool LocalizeGridHeaderCaptionsAndToolTips = false)
        {
            // With no dictionary nothing is touched, including the panel's own title.
            if (Strings == null) return;

            // The reserved key "Title" sets the caption of the root panel or form itself, whatever
            // its Name is.
            if (Strings.ContainsKey("Title")) Panel.Text = Strings["Title"];

            List<Control> Controls = new List<Control>();
            GetControlsForLocalization(Panel, ref Controls);
            foreach (Control Control in Controls)
            {
                // An UltraTabPageControl's caption is shown on its tab, so the string goes to
                // Tab.Text rather than to the page's own Text.
                if (Control.GetType() == typeof(UltraTabPageControl))
                {
                    if (Strings.ContainsKey(Control.Name)) ((Infragistics.Win.UltraWinTabControl.UltraTabPageControl)Control).Tab.Text = Strings[Control.Name];
                }
                else
                {
                    if (Strings.ContainsKey(Control.Name)) Control.Text = Strings[Control.Name];
                }

                // Grid keys combine grid and column names, e.g. grid "Grid1" with column "Price"
                // reads "Grid1_Price" for the caption and "Grid1_Price_ToolTip" for the tooltip.
                // Only columns of band 0 are visited.
                if (Control.GetType() == typeof(UltraGrid) & LocalizeGridHeaderCaptionsAndToolTips)
                {
                    UltraGrid Grid = (UltraGrid)Control;
                    foreach (UltraGridColumn Column in Grid.DisplayLayout.Bands[0].Columns)
                    {
                        string ToolTipKey = Grid.Name + "_" + Column.Key + "_ToolTip";
                        string HeaderCaptionKey = Grid.Name + "_" + Column.Key;
                        if (Strings.ContainsKey(HeaderCaptionKey)) Column.Header.Caption = Strings[HeaderCaptionKey];
                        if (Strings.ContainsKey(ToolTipKey)) Column.Header.ToolTipText = Strings[ToolTipKey];
                    }
                }
            }


            // Tool strip items are not Controls, so they are collected in a second pass over the
            // same tree.
            ArrayList Items = new ArrayList();
            GetToolStripItemsForTranslation(Panel, Items);
            foreach (object Item in Items)
            {
                ToolStripItem Tool = (ToolStripItem)Item;
                // Separators carry no text and are passed over.
                if (Tool as ToolStripSeparator != null) continue;
                if (Strings.ContainsKey(Tool.Name)) Tool.Text = Strings[Tool.Name];
            }
        }

        /// <summary>
        /// Зависимые от языка заголовки и тул-типы в гриде
        /// </summary>
        /// <param name="GridColumns"></param>
        public static void LocalizeGridCaptionsAndToolTips(ref List<Column> GridColumns, VelmeMex.Localization.LocalizedStrings Strings)
        {
            LocalizeGridCaptionsAndToolTips(ref GridColumns, Strings.StringsDictionary);
        }

        public static void LocalizeGridCaptionsAndToolTips(ref List<Column> GridColumns, Dictionary<string, string> Strings)
        {
            foreach (Column Column in GridColumns)
            {
                // Each column carries its own lookup keys; a key absent from Strings keeps the
                // column's previous caption or tooltip.
                if (Strings.ContainsKey(Column.ColumnKeyForTranslation)) Column.LocalizedCaption = Strings[Column.ColumnKeyForTranslation];
                if (Strings.ContainsKey(Column.ToolTipKeyForTranslation)) Column.LocalizedToopTip = Strings[Column.ToolTipKeyForTranslation];
            }
        }

        public static void LocalizeGridCaptionsAndToolTips(ref List<Column> GridColumns, string ResourceBaseName, string Language)
        {
            // The resource name is built as base, underscore, language, e.g. "Orders" and "en"
            // give "Orders_en".
            Dictionary<string, string> Strings = ResourceFiles.GetStrings(ResourceBaseName + "_" + Language, true);
            LocalizeGridCaptionsAndToolTips(ref GridColumns, Strings);
        }

        /// <summary>
        /// Вспомогательная функция для исключения некоторых контролов из перевода
        /// </summary>
        /// <param name="MyControl"></param>
        /// <param name="Controls"></param>
        public static void GetControlsForLocalization(Control MyControl, ref List<Control> Controls)
        {
            // The negated chain of inequalities is true only when the exact type is one of the
            // listed ones. So Button, CheckBox, RadioButton, GroupBox, TabPage, UltraGrid,
            // LinkLabel, UltraGroupBox and UltraDropDown are collected, and other types are not.
            // Derived types do not match because the comparison is on the exact type.
            if (!(MyControl.GetType() != typeof(Button) &
                MyControl.GetType() != typeof(CheckBox) &
                MyControl.GetType() != typeof(RadioButton) &
                MyControl.GetType() != typeof(GroupBox) &
                MyControl.GetType() != typeof(TabPage) &
                MyControl.GetType() != typeof(UltraGrid) &
                MyControl.GetType() != typeof(System.Windows.Forms.LinkLabel) &
                MyControl.GetType() != typeof(Infragistics.Win.Misc.UltraGroupBox))
                || MyControl.GetType() == typeof(UltraDropDown))
                Controls.Add(MyControl);

            // Plain Labels are collected separately and only when their text is static.
            if (MyControl.GetType()  == typeof(System.Windows.Forms.Label))
            {
                bool IsLabelAwaitingTranslation = true;
                // A label whose Text property is data-bound shows data rather than a caption, so a
                // binding on "Text" (binary, case-sensitive comparison) excludes it.
                for (int i = 0; i <= (MyControl.DataBindings.Count - 1); i += 1)
                {
                    if (Operators.CompareString(((BindingsCollection)MyControl.DataBindings)[i].PropertyName, "Text", false) == 0)
                    {
                        IsLabelAwaitingTranslation = false;
                        break;
                    }
                }

                // Names are upper-cased first, so "labelSymbol1" and "LabelUnitKg" are both
                // excluded.
                if (MyControl.Name.ToUpper().StartsWith("LABELSYMBOL")) { IsLabelAwaitingTranslation = false; }
                if (MyControl.Name.ToUpper().StartsWith("LABELUNIT")) { IsLabelAwaitingTranslation = false; }

                if (IsLabelAwaitingTranslation) Controls.Add(MyControl);
            }

            if (MyControl.GetType() == typeof(UltraTabControl))
            {
                UltraTabControl TabControl = (UltraTabControl)MyControl;
                foreach (UltraTab Tab in TabControl.Tabs)
                {
                    // The tab page itself is collected so that Localize can set its tab caption
                    // from the page's Name.
                    Controls.Add(Tab.TabPage);
                    foreach (Control TabPageControl in Tab.TabPage.Controls)
                        GetControlsForLocalization(TabPageControl, ref Controls);
                }
            }

            if (MyControl.Controls.Count > 0)
            {
                // Children of a control whose type name is "vdframedcontrol" (case-insensitive)
                // are not searched. The check uses the name string alone.
                if (Operators.CompareString(MyControl.GetType().Name.ToLowerInvariant(), "vdframedcontrol", false) != 0)
                {
                    foreach (Control childControl in MyControl.Controls)
                        GetControlsForLocalization(childControl, ref Controls);
                }
            }

        }

        public static void GetToolStripItemsForTranslation(Control MyControl, ArrayList Items)
        {
            // Exact type match, so only plain ToolStrip instances contribute their top-level items
            // here; nested drop-down items of those items are not collected.
            if (MyControl.GetType() == typeof(ToolStrip))
            {
                ToolStrip ToolStrip = (ToolStrip)MyControl;
                foreach (ToolStripItem Item in ToolStrip.Items)
                {
                    Items.Add(Item);
                }
            }

            if (MyControl.ContextMenuStrip != null)
            {
                foreach (ToolStripItem Item in MyControl.ContextMenuStrip.Items)
                {
                    // Only menu items, and only one level of their drop-down items, are taken from
                    // a context menu; deeper submenus are not reached.
                    if (Item.GetType() == typeof(ToolStripMenuItem))
                    {
                        ToolStripMenuItem MenuItem = (ToolStripMenuItem)Item;
                        Items.Add(MenuItem);
                        if (MenuItem.HasDropDownItems)
                        {
                            foreach (ToolStripItem subItem in MenuItem.DropDownItems)
                            {
                                // Sub-items are added whatever their type, which is how separators
                                // can reach Localize.
                                Items.Add(subItem);
                            }

                        }
                    }
                }
            }

            // Recursion mirrors GetControlsForLocalization, including the same skip for
            // "vdframedcontrol" children.
            if (MyControl.Controls.Count > 0)  if (Operators.CompareString(MyControl.GetType().Name.ToLowerInvariant(), "vdframedcontrol", false) != 0)
                    foreach (Control childControl in MyControl.Controls) GetToolStripItemsForTranslation(childControl, Items);
        }

    }
}
