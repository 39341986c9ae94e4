/*
 * Exposes an Item to data-bound views for editing. Most setters write straight through to the
 * wrapped Item and raise PropertyChanged only when the value actually changes. Category and Cache
 * are held in this model alone, not on the item. Paired Yes/No booleans are computed from
 * DesiredQuantity, ExpiredDate and Notes. Each setter of a source value therefore also raises
 * change events for the properties computed from it, so bound views do not show stale derived
 * values.
 */
using System;
using System.ComponentModel;
using Xamarin.Forms;

namespace Inventory
{
    // https://stackoverflow.com/questions/48844339/two-way-binding-in-xamarin
    // https://stackoverflow.com/questions/41132147/two-way-data-binding-in-xamarin-forms-and-mvvm-pattern
    // https://docs.microsoft.com/en-us/xamarin/xamarin-forms/app-fundamentals/data-binding/observableobject
    public class ItemDetailModel : INotifyPropertyChanged
    {
        /// <summary>
        /// Sentinel meaning the item has no expiry date. YesExpiredDate and NoExpiredDate compare
        /// ExpiredDate against it.
        /// </summary>
        public static DateTime ZeroDateTime = new DateTime(1900, 1, 1, 0, 0, 0);
        private Item item;

        private string category;
        private string cache;
        /// <summary>
        /// View-level toggle that is not stored on the item. When true, YesDesiredQuantity is true
        /// even if the desired quantity is zero.
        /// </summary>
        private bool showZeroDesiredQuantity = false;

        public string Name
        {
            get => item.Name;
            set
            {
                if (item.Name != value)
                {
                    item.Name = value;
                    OnPropertyChanged("Name");
                }
            }
        }

        public string Category
        {
            get => category;
            set
            {
                if (category != value)
                {
                    category = value;
                    OnPropertyChanged("Category");
                }
            }
        }

        public string Cache
        {
            get => cache;
            set
            {
                if (cache != value)
                {
                    cache = value;
                    OnPropertyChanged("Cache");
                }
            }
        }

        public int Quantity
        {
            get => item.Quantity;
            set
            {
                if (item.Quantity != value)
                {
                    item.Quantity = value;
                    OnPropertyChanged("Quantity");
                }
            }
        }

        public int DesiredQuantity
        {
            get => item.DesiredQuantity;
            set
            {
                if (item.DesiredQuantity != value)
                {
                    item.DesiredQuantity = value;
                    OnPropertyChanged("DesiredQuantity");
                    // These getters read DesiredQuantity, so they are re-announced here. Without
                    // these calls, bound views would keep their old values until something else
                    // refreshed them.
                    OnPropertyChanged("ShowZeroDesiredQuantity");
                    OnPropertyChanged("YesDesiredQuantity");
                    OnPropertyChanged("NoDesiredQuantity");
                }
            }
        }

        /// <summary>
        /// Example: with the toggle off and DesiredQuantity 0, this is false and NoDesiredQuantity
        /// is true. With the toggle on, this is true and NoDesiredQuantity is false whatever the
        /// quantity. A negative quantity with the toggle off makes both false.
        /// </summary>
        public bool YesDesiredQuantity
        {
            get => showZeroDesiredQuantity || DesiredQuantity > 0;
        }

        public bool NoDesiredQuantity
        {
            get => !showZeroDesiredQuantity && DesiredQuantity == 0;
        }

        public bool ShowZeroDesiredQuantity
        {
            get => showZeroDesiredQuantity;
            set
            {
                if (showZeroDesiredQuantity != value)
                {
                    showZeroDesiredQuantity = value;
                    // Only the toggle-dependent properties change here. DesiredQuantity itself is
                    // untouched, so it is not raised.
                    OnPropertyChanged("ShowZeroDesiredQuantity");
                    OnPropertyChanged("YesDesiredQuantity");
                    OnPropertyChanged("NoDesiredQuantity");
                }
            }
        }

        public DateTime ExpiredDate
        {
            get => item.ExpiredDate;
            set
            {
                if (item.ExpiredDate != value)
                {
                    item.ExpiredDate = value;
                    OnPropertyChanged("ExpiredDate");
                    // ExpiryTextColor and the Yes/No pair are all computed from the date, so they
                    // are announced together with it.
                    OnPropertyChanged("ExpiryTextColor");
                    OnPropertyChanged("YesExpiredDate");
                    OnPropertyChanged("NoExpiredDate");
                }
            }
        }

        public bool YesExpiredDate
        {
            get => ExpiredDate != ZeroDateTime;
        }

        public bool NoExpiredDate
        {
            get => ExpiredDate == ZeroDateTime;
        }

        public Color ExpiryTextColor
        {
            // Computed on each read from the stored date, passing true as the second argument.
            // Nothing is cached here.
            get => ItemModel.expiryColor(item.ExpiredDate, true);
        }

        public string Units
        {
            // Item stores units as an index. The getter maps that index to display text, and the
            // setter maps text back to an index.
            get => ItemsReferenceDAO.unitIndexMap[item.Units];
            set
            {
                // A null value is ignored, which leaves the stored unit unchanged.
                if (value != null)
                {
                    var index = ItemsReferenceDAO.unitStringMap[value];
                    // Comparing indices rather than strings means reselecting the current unit
                    // raises no event.
                    if (item.Units != index)
                    {
                        item.Units = index;
                        OnPropertyChanged("Units");
                    }
                }
            }
        }

        public string Notes
        {
            get => item.Notes;
            set
            {
                if (item.Notes != value)
                {
                    item.Notes = value;
                    OnPropertyChanged("Notes");
                    // YesNotes and NoNotes depend on whether Notes is empty, so they are
                    // re-announced on every change.
                    OnPropertyChanged("YesNotes");
                    OnPropertyChanged("NoNotes");
                }
            }
        }

        public bool YesNotes
        {
            // Both null and an empty string count as having no notes. Example: clearing the text
            // to "" makes NoNotes true, just as null would.
            get => !String.IsNullOrEmpty(item.Notes);
        }

        public bool NoNotes
        {
            get => String.IsNullOrEmpty(item.Notes);
        }

        public ItemDetailModel(Item item)
        {
            this.item = item;
        }

        public event PropertyChangedEventHandler PropertyChanged;

        protected virtual void OnPropertyChanged(string propertyName)
        {
            // Guards against raising the event before any view has subscribed.
            if (PropertyChanged != null)
            {
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }

    }
}
