/*
 * Defines the single operation that controllers forward to: named parameters plus a completion
 * callback.
 */
using System;
using System.Collections.Generic;

namespace BRILAVEL.GENNECT.One.TimeSeries.ViewModel
{
    public interface ICommand
    {
        void Execute(Dictionary<String, Object> parameter, Action<Object> completion);

    }
}
