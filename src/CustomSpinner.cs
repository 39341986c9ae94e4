/*
 * An Image that spins while enabled: turning IsEnabled on fades it in and loops a full rotation,
 * turning it off fades it out and stops the loop. It starts hidden and disabled.
 */
using Xamarin.Forms;
using System.Runtime.CompilerServices;

namespace Inventory
{
    public class CustomSpinner : Image
    {
        private const string AnimationName = "CustomSpinnerAnimation";
        private Animation animation;

        public CustomSpinner()
        {
            Opacity = 0;
            IsEnabled = false;

            // Maps animation progress onto Rotation from 0 to 360 degrees, so each run is one full
            // turn.
            animation = new Animation(v => Rotation = v, 0, 360);
        }

        protected override void OnPropertyChanged([CallerMemberName] string propertyName = null)
        {
            base.OnPropertyChanged(propertyName);

            if (propertyName == "IsEnabled")
            {
                if (IsEnabled)
                {
                    StartAnimation();
                }
                else
                {
                    StopAnimation();
                }
            }
        }

        void StartAnimation()
        {
            this.FadeTo(1, 100);
            // Repeat always returning true loops the turn every 1000 ms until AbortAnimation uses
            // the same name.
            animation.Commit(this, AnimationName, rate: 30, length: 1000, repeat: () => true);
        }

        void StopAnimation()
        {
            this.FadeTo(0, 100);
            this.AbortAnimation(AnimationName);
        }
    }
}
