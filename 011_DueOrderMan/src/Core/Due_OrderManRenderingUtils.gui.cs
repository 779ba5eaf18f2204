namespace Due.OrderMan.Core {
    /// <summary>
    /// Helper methods for OrderMan rendering work
    /// </summary>
    public static class Due_OrderManRenderingUtils {

        /// <summary>
        /// Forces a rendering by adding the 'requested by others' flag
        /// to the current refresh pending mode of the given component
        /// </summary>
        public static void ForceRendering( Due_IOrderManDeviceGui device , Due_IOrderManCommand renderingComponent ) {
            Due_RefreshPendingMode currentRefreshPendingMode = device.GetGuiRefreshPendingMode( renderingComponent );
            currentRefreshPendingMode |= Due_RefreshPendingMode.RequestedByOthers;
            device.SetGuiRefreshPendingMode( renderingComponent , currentRefreshPendingMode );
        }
    }
}
