using WriteBufferAO.ViewModels;

namespace WriteBufferAO.Messaging
{
    /// <summary>
    /// Message that sends AO module status.
    /// </summary>
    public class ModuleStatusMessage
    {
        /// <summary>
        /// Message that sends AO module status.
        /// </summary>
        /// <param name="moduleViewModel">Status of AO module (created, opened, ready, etc.)</param>
        /// <param name="isIdle">Is AO module idle? (not AO Started, OutputMode, etc.)</param>
        public ModuleStatusMessage(AoModuleViewModel moduleViewModel, bool isIdle)
        {
            // Both values are fixed at construction and exposed through get-only properties.
            ModuleViewModel = moduleViewModel;
            IsIdle = isIdle;
        }

        /// <summary>
        /// Status of AO module (created, opened, ready, etc.).
        /// </summary>
        public AoModuleViewModel ModuleViewModel { get; }

        /// <summary>
        /// Is AO module idle? (not AO Started, OutputMode, etc.).
        /// </summary>
        public bool IsIdle { get; }
    }
}
