/*
 * Builds the row template for a category list, where each row is a view cell with two side-by-side
 * labels bound to the item's Name and QuickTabLabel. Both labels get their style from FindStyle,
 * which checks the page's resources before the application's, so a page-level style wins over an
 * app-wide one with the same key.
 */
using Xamarin.Forms;

namespace Inventory
{
    public partial class CategoryEditorPage : ContentPage
    {
        private DataTemplate CreateCategoryTemplate()
        {
            // The factory runs for each cell created, so every row gets its own labels, and the
            // bindings resolve against that row's BindingContext.
            return new DataTemplate(() =>
            {
                var nameLabel = new Label
                {
                    VerticalOptions = LayoutOptions.Center,
                    Margin = new Thickness(10, 0, 0, 0),
                    Style = FindStyle("ListItemTextStyle")
                };
                nameLabel.SetBinding(Label.TextProperty, "Name");

                var quickTabLabel = new Label
                {
                    VerticalOptions = LayoutOptions.Center,
                    Style = FindStyle("ListItemTextStyle")
                };
                quickTabLabel.SetBinding(Label.TextProperty, "QuickTabLabel");

                var layout = new StackLayout
                {
                    Orientation = StackOrientation.Horizontal,
                    Children = { nameLabel, quickTabLabel }
                };

                return new ViewCell { View = layout };
            });
        }

        private Style FindStyle(string key)
        {
            object value;
            // If the page holds a non-Style value under the key, `as` yields null and the
            // application resources are never checked.
            if (Resources != null && Resources.TryGetValue(key, out value))
                return value as Style;
            if (Application.Current != null && Application.Current.Resources != null
                && Application.Current.Resources.TryGetValue(key, out value))
                return value as Style;
            // A null Style leaves the label with its default appearance.
            return null;
        }
    }
}
