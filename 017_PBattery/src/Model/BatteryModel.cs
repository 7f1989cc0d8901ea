using System.Collections.Generic;
using GENNECTXHelper;

namespace PBattery
{
    /// <summary>
    /// Model of the battery device settings: one store for threshold tables (DbCore) and one for
    /// profile tables (DB_Profile), in the same database.
    /// </summary>
    public class BatteryModel : IModel
    {
        private IController mController;

        public BatteryDb DbCore { get; } = new BatteryDb();

        public BatteryDb DB_Profile { get; } = new BatteryDb();

        public void AddController(IController controller)
        {
            mController = controller;
        }
    }
}
