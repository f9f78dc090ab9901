namespace AxCrystal
{
    /// <summary>
    /// The event sink that CreateSink joins to the control for its AxCrystalReport. The wrapper
    /// declares no events, so there is nothing to forward.
    /// </summary>
    public class AxCrystalReportEventMulticaster : Crystal.CrystalReportEvents
    {
        private readonly AxCrystalReport parent;

        public AxCrystalReportEventMulticaster(AxCrystalReport parent)
        {
            this.parent = parent;
        }
    }
}
