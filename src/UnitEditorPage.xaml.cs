/*
 * Lists the custom units loaded from App.customUnitDAO and lets the user add, rename or delete
 * them through an edit popup and a confirmation popup. The subjectUnit field carries the unit
 * chosen by the Add toolbar item or a list tap to whichever OK, delete or cancel handler runs
 * next. Which OK button is visible decides whether adding or renaming happens. The Add toolbar
 * item is disabled while the edit popup is open, and every handler that closes that popup enables
 * it again.
 */
using System;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Linq;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace Inventory
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public partial class UnitEditorPage : ContentPage
    {
        /// <summary>
        /// Bound as the list's ItemsSource, so an added model appears at once; setupUi replaces it
        /// with a fresh collection.
        /// </summary>
        ObservableCollection<CustomUnitModel> units;
        CustomUnitModel subjectUnit;

        public UnitEditorPage()
        {
            InitializeComponent();
            setupUi();
        }

        /// <summary>
        /// Wraps each stored unit in a CustomUnitModel and rebinds the list, dropping any earlier
        /// collection.
        /// </summary>
        void setupUi()
        {
            units = new ObservableCollection<CustomUnitModel>();
            foreach (var item in App.customUnitDAO.Get())
            {
                units.Add(new CustomUnitModel(item));
            }
            listView.ItemsSource = units;
        }

        void OnClickAsync(object sender, EventArgs eventArgs)
        {
            // The toolbar item is matched by its displayed text, so this handler does nothing for
            // any label other than "Add".
            MenuItem m = (ToolbarItem)sender;
            if (m.Text.Equals("Add"))
            {
                subjectUnit = new CustomUnitModel() { Name = "new unit" };
                editLabel.Text = "Add Custom Unit";
                nameEntry.Text = subjectUnit.Name;
                okAddButton.IsVisible = true;
                okRenameButton.IsVisible = false;
                deleteButton.IsVisible = false;
                editPopup.IsVisible = true;
                // Queued to run after this handler returns, placing the cursor at the end of the
                // text, for example position 8 for "new unit".
                Device.BeginInvokeOnMainThread(() =>
                {
                    nameEntry.Focus();
                    nameEntry.CursorPosition = nameEntry.Text.Length;
                });
                addToolbarItem.IsEnabled = false;
            }
        }


        void OnItemSelected(object sender, SelectedItemChangedEventArgs e)
        {
            Debug.WriteLine("UnitEditorPage.OnItemSelected: " + e.SelectedItem);
            if (e.SelectedItem == null)
            {
                return;
            }
            subjectUnit = (CustomUnitModel)e.SelectedItem;
            ((ListView)sender).SelectedItem = null;
            editLabel.Text = "Edit Custom Unit";
            nameEntry.Text = subjectUnit.Name;
            okAddButton.IsVisible = false;
            okRenameButton.IsVisible = true;
            deleteButton.IsVisible = true;
            editPopup.IsVisible = true;
            addToolbarItem.IsEnabled = false;
        }

        void OnOkAddClicked(object sender, EventArgs e)
        {
            // A name that is empty after trimming creates nothing, but the popup still closes.
            string name = nameEntry.Text.Trim();
            if (name.Length > 0)
            {
                // add new custom unit
                CustomUnit customUnit = App.customUnitDAO.Create(name);
                subjectUnit.Name = name;
                // Keeps the database id on the model so a later rename or delete can find the
                // stored unit.
                subjectUnit.Id = customUnit.Id;
                units.Add(subjectUnit);
            }
            editPopup.IsVisible = false;
            addToolbarItem.IsEnabled = true;
        }

        void OnOkRenameClicked(object sender, EventArgs e)
        {
            string name = nameEntry.Text.Trim();
            // The DAO is skipped when the name is blank or unchanged, and the model keeps its name
            // if the stored unit is not found.
            if (name.Length > 0 && subjectUnit.Name != name)
            {
                // rename custom unit
                CustomUnit customUnit = App.customUnitDAO.Get(subjectUnit.Id);
                if (customUnit != null)
                {
                    customUnit.Name = name;
                    App.customUnitDAO.Save(customUnit, true);
                    subjectUnit.Name = name;
                }
            }
            editPopup.IsVisible = false;
            addToolbarItem.IsEnabled = true;
        }

        void OnDeleteClicked(object sender, EventArgs e)
        {
            deletePopupLabel.Text = "Delete " + subjectUnit.Name + "\n\nAre you sure?";
            deletePopup.IsVisible = true;
        }

        void OnYesDeleteClicked(object sender, EventArgs e)
        {
            // update items using custom unit to have no unit
            App.itemDAO.ReplaceUnit(subjectUnit.Id, 0);
            // delete cutom unit from database
            App.customUnitDAO.Delete(subjectUnit.Id);
            // update ui
            setupUi();
            editPopup.IsVisible = false;
            deletePopup.IsVisible = false;
            addToolbarItem.IsEnabled = true;
        }

        void OnCancelDeleteClicked(object sender, EventArgs e)
        {
            // The edit popup stays open with the same subjectUnit, so the user can still rename or
            // cancel.
            deletePopup.IsVisible = false;
        }

        void OnCancelClicked(object sender, EventArgs e)
        {
            editPopup.IsVisible = false;
            addToolbarItem.IsEnabled = true;
        }
    }
}
