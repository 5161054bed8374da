// My.Resources of the program (what Visual Studio's resource designer generates): the strings of Resources.resx.
namespace UpdateCDriver.My.Resources
{
    internal static class Resources
    {
        private static global::System.Resources.ResourceManager resourceMan;

        internal static global::System.Resources.ResourceManager ResourceManager =>
            resourceMan ??= new global::System.Resources.ResourceManager("UpdateCDriver.My.Resources", typeof(Resources).Assembly);

        internal static string ChromeOttExtensionId => ResourceManager.GetString("ChromeOttExtensionId");

        internal static string ChromeUtilExtensionId => ResourceManager.GetString("ChromeUtilExtensionId");
    }
}
