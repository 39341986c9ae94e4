// Stand-in for the phone's renderer: shows the current page as text. Every element the user can
// act on gets a number; "#name" is its x:Name, "quoted" its text.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Text;
using Xamarin.Forms;
using Xamarin.Forms.Internals;

namespace FormsHost
{
    public class ScreenItem
    {
        public int Number;           // 0 when the user can't act on it
        public Element Element;      // the view, toolbar item or cell
        public string Kind, Name, Text;
        public ListView List;        // for list rows
        public int Row;
    }

    public static class PageText
    {
        /// <summary>Pages from the shown one (top modal or MainPage) down to the innermost current page.</summary>
        public static List<Page> PageChain(Application app)
        {
            var chain = new List<Page>();
            var modals = app?.NavigationProxy?.ModalStack;
            Page page = modals != null && modals.Count > 0 ? modals[modals.Count - 1] : app?.MainPage;
            while (page != null)
            {
                chain.Add(page);
                page = page is NavigationPage nav ? nav.CurrentPage
                     : page is TabbedPage tabs ? tabs.CurrentPage
                     : page is CarouselPage carousel ? carousel.CurrentPage
                     : page is FlyoutPage flyout ? (flyout.IsPresented ? flyout.Flyout : flyout.Detail)
                     : null;
            }
            return chain;
        }

        public static string Render(Application app, List<ScreenItem> items)
        {
            items.Clear();
            var names = new Dictionary<object, string>(ReferenceEqualityComparer.Instance);
            var sb = new StringBuilder();
            var chain = PageChain(app);
            if (chain.Count == 0) return "(no page)\n";
            var leaf = chain[chain.Count - 1];

            sb.Append("=== ").Append(string.Join(" > ", chain.Where(p => !string.IsNullOrEmpty(p.Title)).Select(p => p.Title).Distinct()));
            sb.Append("  [").Append(leaf.GetType().Name).Append("]\n");
            foreach (var page in chain)
            {
                if (page is TabbedPage tabs)
                    sb.Append("tabs: ").Append(string.Join("  ", tabs.Children.Select((c, i) =>
                        (c == tabs.CurrentPage ? "*" : "") + (i + 1) + " " + c.Title))).Append('\n');
                if (page is NavigationPage nav && nav.StackDepth > 1)
                {
                    var previous = nav.Navigation.NavigationStack[nav.StackDepth - 2];
                    sb.Append("(back: ").Append(string.IsNullOrEmpty(previous.Title) ? previous.GetType().Name : previous.Title).Append(")\n");
                }
            }
            foreach (var page in chain) Name(page, names, page);
            var toolbar = chain.AsEnumerable().Reverse().SelectMany(p => p.ToolbarItems).ToList();
            if (toolbar.Count > 0)
            {
                sb.Append("toolbar:");
                foreach (var t in toolbar)
                {
                    var item = Add(items, t, "toolbar", names, t.Text, true);
                    sb.Append(' ').Append(Describe(item, t.IsEnabled));
                }
                sb.Append('\n');
            }
            // Only a ContentPage's content is drawn, unlike a device's renderers. Any other
            // innermost page shows just its title line, tabs, back hint and toolbar.
            Walk(leaf is ContentPage cp ? cp.Content : null, leaf, sb, items, names, false);
            return sb.ToString();
        }

        static void Walk(Element e, Page page, StringBuilder sb, List<ScreenItem> items, Dictionary<object, string> names, bool inTapArea)
        {
            if (e == null) return;
            Name(e, names, page);
            // A view judged not shown is skipped with all its children, so none of them gets a
            // number. Shown stands in for layout by checking visibility, opacity and zero-size
            // grid rows and columns, not measured size.
            if (e is VisualElement ve && !Shown(ve)) return;
            bool tappable = Gestures(e).Any();
            string text;
            switch (e)
            {
                case Label label:
                    text = LabelText(label);
                    if (string.IsNullOrWhiteSpace(text) && !tappable) return;
                    if (tappable) Line(sb, Add(items, e, "label", names, text, true), label.IsEnabled);
                    else if (!inTapArea) sb.Append("  \"").Append(text.Replace("\n", "\n   ")).Append("\"\n");
                    return;
                case Button button:
                    Line(sb, Add(items, e, "button", names, button.Text, true), button.IsEnabled);
                    return;
                case ImageButton ib:
                    Line(sb, Add(items, e, "imagebutton", names, Source(ib.Source), true), ib.IsEnabled);
                    return;
                case Entry entry:
                    Line(sb, Add(items, e, "entry", names, entry.Text, true), entry.IsEnabled, (entry.IsPassword ? "(password)" : Placeholder(entry.Text, entry.Placeholder)) + (entry.IsFocused ? " (focused)" : ""));
                    return;
                case Editor editor:
                    Line(sb, Add(items, e, "editor", names, editor.Text, true), editor.IsEnabled, Placeholder(editor.Text, editor.Placeholder) + (editor.IsFocused ? " (focused)" : ""));
                    return;
                case SearchBar search:
                    Line(sb, Add(items, e, "search", names, search.Text, true), search.IsEnabled);
                    return;
                case Switch sw:
                    Line(sb, Add(items, e, "switch", names, sw.IsToggled ? "on" : "off", true), sw.IsEnabled);
                    return;
                case CheckBox cb:
                    Line(sb, Add(items, e, "checkbox", names, cb.IsChecked ? "checked" : "unchecked", true), cb.IsEnabled);
                    return;
                case Picker picker:
                    Line(sb, Add(items, e, "picker", names, picker.SelectedIndex >= 0 && picker.SelectedIndex < picker.Items.Count ? picker.Items[picker.SelectedIndex] : "", true),
                         picker.IsEnabled, "(" + string.Join(" | ", picker.Items.Select((s, i) => i + ":" + s)) + ")");
                    return;
                case DatePicker dp:
                    // Dates show as yyyy-MM-dd and times as TimeSpan text such as 14:30:00,
                    // ignoring the pickers' Format property that a device uses.
                    Line(sb, Add(items, e, "date", names, dp.Date.ToString("yyyy-MM-dd"), true), dp.IsEnabled);
                    return;
                case TimePicker tp:
                    Line(sb, Add(items, e, "time", names, tp.Time.ToString(), true), tp.IsEnabled);
                    return;
                case Stepper stepper:
                    Line(sb, Add(items, e, "stepper", names, stepper.Value.ToString(), true), stepper.IsEnabled);
                    return;
                case Slider slider:
                    Line(sb, Add(items, e, "slider", names, slider.Value.ToString(), true), slider.IsEnabled);
                    return;
                case ActivityIndicator ai:
                    if (ai.IsRunning) sb.Append("  (busy)\n");
                    return;
                case WebView web:
                    Line(sb, Add(items, e, "webview", names, (web.Source as UrlWebViewSource)?.Url ?? (web.Source as HtmlWebViewSource)?.Html, false), true);
                    return;
                case Image image:
                    if (tappable) Line(sb, Add(items, e, "image", names, Source(image.Source), true), image.IsEnabled);
                    else if (!inTapArea && image.Source != null) sb.Append("  [").Append(Source(image.Source)).Append("]\n");
                    return;
                case ListView list:
                    RenderList(list, page, sb, items, names);
                    return;
                case ItemsView iv:
                    RenderItems(iv, page, sb, items, names);
                    return;
            }
            if (tappable)
            {
                text = TextOf(e, " | ");
                // A device sends a touch to the topmost view at that point. Here an empty tappable
                // view in a grid instead takes the texts of the plain views listed before it in
                // the cells it covers.
                if (text.Length == 0 && e.Parent is Grid) text = string.Join(" | ", Covered(e).Select(c => TextOf(c, " | ")).Where(t => t.Length > 0));
                Line(sb, Add(items, e, "tap-area", names, text, true), ((VisualElement)e).IsEnabled);
                inTapArea = true;
            }
            IEnumerable<Element> children = ((IElementController)e).LogicalChildren;
            var covered = new HashSet<Element>();
            if (e is Grid)
            {
                children = children.OrderBy(c => c is BindableObject b ? Grid.GetRow(b) : 0).ThenBy(c => c is BindableObject b ? Grid.GetColumn(b) : 0);
                foreach (var c in children.Where(c => Gestures(c).Any() && TextOf(c, "").Length == 0)) covered.UnionWith(Covered(c));
            }
            foreach (var child in children.ToList())
                Walk(child, page, sb, items, names, inTapArea || covered.Contains(child));
        }

        /// <summary>An empty tappable view laid over grid cells (later children lie on top): the plain views it covers.</summary>
        static IEnumerable<Element> Covered(Element overlay)
        {
            var grid = (Grid)overlay.Parent;
            int row = Grid.GetRow(overlay), col = Grid.GetColumn(overlay), rows = Grid.GetRowSpan(overlay), cols = Grid.GetColumnSpan(overlay);
            var siblings = grid.Children.ToList();
            return siblings.Take(siblings.IndexOf((View)overlay)).Where(c => !Gestures(c).Any() && (c is Label || c is Image || c is Layout)
                && Grid.GetRow(c) >= row && Grid.GetRow(c) < row + rows && Grid.GetColumn(c) >= col && Grid.GetColumn(c) < col + cols);
        }

        static void RenderList(ListView list, Page page, StringBuilder sb, List<ScreenItem> items, Dictionary<object, string> names)
        {
            var templated = ((ITemplatedItemsView<Cell>)list).TemplatedItems;
            var header = Add(items, list, "list", names, "", false);
            sb.Append("  list").Append(header.Name != null ? " #" + header.Name : "").Append(" (").Append(templated.Count).Append(" rows)\n");
            for (int i = 0; i < templated.Count; i++)
            {
                var cell = templated[i];
                var item = Add(items, cell, "row", names, CellText(cell), true);
                item.List = list; item.Row = i;
                string actions = cell.ContextActions.Count > 0 ? "(swipe: " + string.Join(", ", cell.ContextActions.Select(m => m.Text)) + ")" : null;
                sb.Append("    [").Append(item.Number).Append("] ").Append(i).Append(": ")
                  .Append(cell.BindingContext != null && cell.BindingContext == list.SelectedItem ? "*" : "")
                  .Append('"').Append(item.Text).Append('"').Append(cell.IsEnabled ? "" : " (disabled)")
                  .Append(actions == null ? "" : " " + actions).Append('\n');
            }
        }

        // CollectionView and its kin: each item through the ItemTemplate, or its ToString.
        static void RenderItems(ItemsView view, Page page, StringBuilder sb, List<ScreenItem> items, Dictionary<object, string> names)
        {
            // Items of a CollectionView get no number, so no command can select or tap them,
            // unlike on a device. Each item's template is built again on every render only to read
            // its texts.
            var source = view.ItemsSource?.Cast<object>().ToList() ?? new List<object>();
            sb.Append("  items").Append(names.TryGetValue(view, out var n) ? " #" + n : "").Append(" (").Append(source.Count).Append(")\n");
            foreach (var data in source)
            {
                var template = view.ItemTemplate is DataTemplateSelector sel ? sel.SelectTemplate(data, view) : view.ItemTemplate;
                string text = data?.ToString();
                if (template?.CreateContent() is View content)
                {
                    content.BindingContext = data;
                    text = TextOf(content, " | ");
                }
                sb.Append("    \"").Append(text).Append("\"\n");
            }
        }

        public static string CellText(Cell cell)
        {
            switch (cell)
            {
                case TextCell tc: return string.IsNullOrEmpty(tc.Detail) ? tc.Text : tc.Text + " | " + tc.Detail;
                case SwitchCell sc: return sc.Text + " [" + (sc.On ? "on" : "off") + "]";
                case EntryCell ec: return ec.Label + " " + ec.Text;
                case ViewCell vc: return TextOf(vc.View, " | ");
                default: return cell.BindingContext?.ToString();
            }
        }

        /// <summary>The texts (and image names) a view shows, joined.</summary>
        public static string TextOf(Element e, string separator)
        {
            var parts = new List<string>();
            void Collect(Element x)
            {
                if (x is VisualElement v && !Shown(v)) return;
                switch (x)
                {
                    case Label l: parts.Add(LabelText(l)); return;
                    case Button b: parts.Add(b.Text); return;
                    case Entry en: parts.Add(en.Text); return;
                    case Image im: if (im.Source != null) parts.Add("[" + Source(im.Source) + "]"); return;
                    case ImageButton ib: parts.Add("[" + Source(ib.Source) + "]"); return;
                    case Switch s: parts.Add(s.IsToggled ? "[on]" : "[off]"); return;
                    case CheckBox c: parts.Add(c.IsChecked ? "[x]" : "[ ]"); return;
                }
                if (x != null) foreach (var c in ((IElementController)x).LogicalChildren) Collect(c);
            }
            Collect(e);
            return string.Join(separator, parts.Where(p => !string.IsNullOrWhiteSpace(p)).Select(p => p.Trim()));
        }

        public static string LabelText(Label label) =>
            label.FormattedText != null ? string.Concat(label.FormattedText.Spans.Select(s => s.Text)) : label.Text;

        public static string Source(ImageSource source) =>
            source is FileImageSource f ? f.File : source is UriImageSource u ? u.Uri?.ToString() : source == null ? "" : "image";

        static string Placeholder(string text, string placeholder) =>
            string.IsNullOrEmpty(text) && !string.IsNullOrEmpty(placeholder) ? "(" + placeholder + ")" : null;

        /// <summary>Shown: visible, not fully transparent, not in a grid row or column of size 0 — all the way up.</summary>
        public static bool Shown(VisualElement v)
        {
            for (Element e = v; e != null && !(e is Page); e = e.Parent)
            {
                if (e is VisualElement x && (!x.IsVisible || x.Opacity <= 0)) return false;
                if (e.Parent is Grid grid)
                {
                    int row = Grid.GetRow(e), col = Grid.GetColumn(e);
                    if (row < grid.RowDefinitions.Count && grid.RowDefinitions[row].Height.IsAbsolute && grid.RowDefinitions[row].Height.Value <= 0 && Grid.GetRowSpan(e) == 1) return false;
                    if (col < grid.ColumnDefinitions.Count && grid.ColumnDefinitions[col].Width.IsAbsolute && grid.ColumnDefinitions[col].Width.Value <= 0 && Grid.GetColumnSpan(e) == 1) return false;
                }
            }
            return true;
        }

        public static IEnumerable<TapGestureRecognizer> Gestures(Element e) =>
            (e as View)?.GestureRecognizers.OfType<TapGestureRecognizer>() ?? Enumerable.Empty<TapGestureRecognizer>();

        static ScreenItem Add(List<ScreenItem> items, Element e, string kind, Dictionary<object, string> names, string text, bool actionable)
        {
            names.TryGetValue(e, out var name);
            var item = new ScreenItem { Element = e, Kind = kind, Name = name, Text = text ?? "" };
            if (actionable) item.Number = items.Count(i => i.Number > 0) + 1;
            items.Add(item);
            return item;
        }

        static string Describe(ScreenItem item, bool enabled) =>
            (item.Number > 0 ? "[" + item.Number + "] " : "") + (item.Name != null ? "#" + item.Name + " " : "") +
            "\"" + item.Text + "\"" + (enabled ? "" : " (disabled)");

        static void Line(StringBuilder sb, ScreenItem item, bool enabled, string extra = null)
        {
            sb.Append("  ").Append(item.Kind).Append(' ').Append(Describe(item, enabled));
            if (!string.IsNullOrWhiteSpace(extra)) sb.Append(' ').Append(extra.Trim());
            sb.Append('\n');
        }

        static readonly FieldInfo nameScopeValues = typeof(NameScope).GetField("_values", BindingFlags.Instance | BindingFlags.NonPublic);

        /// <summary>x:Names: the element's own name scope (XAML) and the fields of the page or control class holding it.</summary>
        static void Name(Element e, Dictionary<object, string> names, Page page)
        {
            if (NameScope.GetNameScope(e) is NameScope scope && nameScopeValues?.GetValue(scope) is IDictionary values)
                foreach (DictionaryEntry entry in values)
                    if (!names.ContainsKey(entry.Key)) names[entry.Key] = (string)entry.Value;
            if (e.GetType().Assembly == typeof(Element).Assembly && e != page) return;
            foreach (var field in e.GetType().GetFields(BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic))
                if (typeof(Element).IsAssignableFrom(field.FieldType) && !field.Name.Contains('<') && field.GetValue(e) is Element value && !names.ContainsKey(value))
                    names[value] = field.Name;
        }
    }
}
