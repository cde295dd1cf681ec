namespace IxviLin.Common.Core.Enums
{
    /// <summary>
    /// Specifies the state for waiting wrapper.
    /// </summary>
    public enum WaitState
    {
        /// <summary>
        /// Nothing is waited. 
        /// </summary>
        Nothing = 0,

        /// <summary>
        /// We continue with PlateStress even if the Wizard isn't ready.
        /// </summary>
        Continue = 0,

        /// <summary>
        /// We wait until the Wizard has state evAlert after that we can continue with PipeStress.
        /// </summary>
        Alerts = 1,

        /// <summary>
        /// We wait until the Wizard has state evError after that we can continue with PipeStress.
        /// </summary>
        Errors = 2,

        /// <summary>
        /// We wait until the Wizard hast state evWarn after that we can continue with PipeStress.
        /// </summary>
        Warnings = 3,


        /// <summary>
        /// We wait until the Wizard has state evMessage after that we can continue with PipeStress.
        /// </summary>
        Messages = 4,


        /// <summary>
        /// We wait until the Wizard has state evMessageText after that we can continue with PipeStress.
        /// </summary>
        TextMessages = 5
    };
}
