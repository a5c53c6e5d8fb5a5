using NDde.Client;

internal static class Extensions
{
    /// <summary>
    /// Extension-Methode auf DdeClient
    /// </summary>
    public static void ExecuteCommand(this DdeClient client, string command)
    {
        // Sends the command as a DDE request with a 5000 ms timeout; the reply is discarded.
        client.Request(command, 5000);
    }
}
