/*
 * Stand-in for the ILOG.J2CsMapping run-time of the Java-to-C# translator (not available from any
 * registry), written from its callers: java.util.logging's Logger and Level. As with Java's
 * default set-up, records at INFO and above go to standard error and finer ones are dropped.
 */
using System;
using System.Collections.Generic;

namespace ILOG.J2CsMapping.Util.Logging
{
    public class Level
    {
        public static readonly Level SEVERE = new Level("SEVERE", 1000);
        public static readonly Level INFO = new Level("INFO", 800);
        public static readonly Level FINE = new Level("FINE", 500);

        private readonly string name;
        private readonly int value;

        protected Level(string name, int value)
        {
            this.name = name;
            this.value = value;
        }

        public int IntValue()
        {
            return value;
        }

        public override string ToString()
        {
            return name;
        }
    }

    public class LogRecord
    {
    }

    public class Logger
    {
        private static readonly Dictionary<string, Logger> loggers = new Dictionary<string, Logger>();

        private readonly string name;
        private Level level = Level.INFO;

        protected Logger(string name)
        {
            this.name = name;
        }

        /// <summary>One logger per name, made on first request.</summary>
        public static Logger GetLogger(string name)
        {
            lock (loggers)
            {
                Logger logger;
                if (!loggers.TryGetValue(name, out logger))
                {
                    logger = new Logger(name);
                    loggers[name] = logger;
                }
                return logger;
            }
        }

        public void Log(Level level, string msg)
        {
            Log(level, msg, null);
        }

        public void Log(Level level, string msg, Exception thrown)
        {
            if (level.IntValue() < this.level.IntValue())
                return;
            Console.Error.WriteLine(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + " " + name);
            Console.Error.WriteLine(level + ": " + msg);
            if (thrown != null)
                Console.Error.WriteLine(thrown);
        }
    }
}
