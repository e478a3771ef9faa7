/*
 * The engine's errors: bad configuration, a message that breaks the protocol, a frame that cannot
 * be cut from the stream, a missing or unconvertible field, a failed socket read and a failure at
 * run time.
 */
using System;

namespace QuickFix
{
    public class ConfigError : Exception
    {
        public ConfigError(string what) : base("Configuration failed: " + what) { }
    }

    public class RuntimeError : Exception
    {
        public RuntimeError(string what) : base(what) { }
    }

    public class InvalidMessage : Exception
    {
        public InvalidMessage(string what) : base(what) { }
    }

    public class MessageParseError : Exception
    {
        public MessageParseError(string what) : base("Could not parse message: " + what) { }
    }

    public class FieldNotFound : Exception
    {
        public int field;

        public FieldNotFound(int field, string what) : base("Field not found: " + field + " " + what)
        {
            this.field = field;
        }
    }

    public class FieldConvertError : Exception
    {
        public FieldConvertError(string value) : base("Could not convert field: " + value) { }
    }

    public class SocketRecvFailed : Exception
    {
        public SocketRecvFailed(int size)
            : base(size == 0 ? "Connection reset by peer." : "Socket receive failed (" + size + ")") { }

        public SocketRecvFailed(string what) : base(what) { }
    }
}
