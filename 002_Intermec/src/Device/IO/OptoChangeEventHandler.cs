namespace Intermec.Device.IO
{
    /// <summary>
    /// Handles RelayOptical.OptoChange: one or more opto inputs changed.
    /// </summary>
    public delegate void OptoChangeEventHandler(object sender, OptoChangeEventArgs e);
}
