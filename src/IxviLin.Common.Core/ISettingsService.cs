namespace IxviLin.Common.Core
{
    using System.Collections.Generic;

    /// <summary>
    /// Declares methods and fields for service for accessing the repository.
    /// </summary>
    /// <typeparam name="T">
    /// Type of service settings.
    /// </typeparam>
    public interface ISettingsService<T>
    {
        /// <summary>
        /// Gets the service settings.
        /// </summary>
        /// <param name="isPrimary">
        /// Defines the primary settings.
        /// If <paramref name="isPrimary"/> is true, then will be returned the collection names of primary settings.
        /// </param>
        /// <returns>
        /// The <see cref="List{String}"/> of names.
        /// </returns>
        List<string> Get(bool isPrimary);

        /// <summary>
        /// Adds model to the target source of the repository by the specified name.
        /// </summary>
        /// <param name="settings">
        /// The settings to add.
        /// </param>
        /// <param name="name">
        /// The name of settings.
        /// </param>
        void Save(T settings, string name);

        /// <summary>
        /// Updates target setting
        /// </summary>
        /// <param name="settings">
        /// The settings to update.
        /// </param>
        /// <param name="name">
        /// The name for settings to update.
        /// </param>
        void Update(T settings, string name);

        /// <summary>
        /// Gets the service settings.
        /// </summary>
        /// <param name="name">
        /// The name of setting to get.
        /// </param>
        /// <param name="isPrimary">
        /// Defines the primary settings.
        /// If <paramref name="isPrimary"/> is true, then will be returned the collection names of primary settings.
        /// </param>
        /// <returns>
        /// If target <paramref name="name"/> is found, then will be returned who <typeparamref name="T"/> else null.
        /// </returns>
        T Get(string name, bool isPrimary);
    }
}
