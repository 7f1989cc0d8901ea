/*
 * Carries a toggle's checked state before and after a change, so handlers can compare both values.
 */
using System;

namespace BRILAVEL.GENNECT.One.Gui.Winforms.ToggleSwitch
{
    public class CheckChangedEventArgsToggle : EventArgs
    {
        public bool OldValue { get; set; }

        public bool NewValue { get; set; }

        public CheckChangedEventArgsToggle(bool oldValue, bool newValue)
        {
            NewValue = newValue;
            OldValue = oldValue;
        }
    }
}
