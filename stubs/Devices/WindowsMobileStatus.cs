// SKELETON (to be replaced): stand-in for Microsoft.WindowsMobile.Status.
namespace Microsoft.WindowsMobile.Status
{
    using System;
    public enum SystemProperty { ConnectionsCount, ConnectionsNetworkCount, ConnectionsNetworkAdapters, PowerExternal, PowerBatteryStrength = 33 }
    public enum BatteryLevel { VeryLow, Low, Medium, High, VeryHigh }
    public class ChangeEventArgs : EventArgs { public object NewValue; }
    public delegate void ChangeEventHandler(object sender, ChangeEventArgs args);
    public class SystemState
    {
        public SystemState(SystemProperty property) { }
        public object CurrentValue { get { return 0; } }
        public event ChangeEventHandler Changed;
        public static BatteryLevel PowerBatteryStrength { get { return BatteryLevel.High; } }
        public static BatteryLevel PowerBatteryBackupStrength { get { return BatteryLevel.High; } }
    }
}
