using System;

/// <summary>Error raised by the assistant's Logon client and browser, with the step it came from.</summary>
[Serializable]
internal sealed class LogonException : Exception
{
    internal LogonException(string source, string message, Exception inner)
        : base(message, inner)
    {
        this.Source = source;
    }
}
