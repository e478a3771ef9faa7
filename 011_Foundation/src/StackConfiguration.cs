/*
 * Holds the list of server stacks, each a name, a location, a margin URL and a FIX address, port
 * and SSL flag. The list is loaded once, at construction, from a StackDefinitionLoader, or from an
 * EncryptedStackDefinitionLoader built over a file path. Callers can filter the list by name, by
 * location or by both, get the distinct names and locations, or take the first entry as the
 * default. The list keeps the loader's order and may hold duplicates; nothing reloads it after
 * construction.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Foundation
{
    public sealed class StackConfiguration
    {
        private readonly List<StackDefinition> availableStacks = new List<StackDefinition>();
        private readonly StackDefinitionLoader loader;

        public StackConfiguration(string filePath)
        {
            loader = new EncryptedStackDefinitionLoader(filePath);
            LoadStackDefinitions();
        }

        public StackConfiguration(StackDefinitionLoader loader)
        {
            this.loader = loader;
            LoadStackDefinitions();
        }

        /// <summary>
        /// Clearing first makes each load replace the list rather than append to it.
        /// </summary>
        private void LoadStackDefinitions()
        {
            availableStacks.Clear();
            AddStacks(loader.GetStackDefinitions());
        }

        /// <summary>
        /// Matching uses string.Equals, so it is case-sensitive. A stack whose Name is null makes
        /// this throw NullReferenceException once the result is enumerated.
        /// </summary>
        public IEnumerable<StackDefinition> GetAvailableStacksByName(string name)
        {
            return availableStacks.Where(stack => stack.Name.Equals(name));
        }

        public IEnumerable<StackDefinition> GetAvailableStacksByLocation(string location)
        {
            return availableStacks.Where(stack => stack.Location.Equals(location));
        }

        public StackDefinition GetStackByNameAndLocation(string name, string location)
        {
            var matches = availableStacks.Where(stack => stack.Name.Equals(name) && stack.Location.Equals(location));
            // Returns the first match in load order, or null if there is none. The Where query is
            // evaluated once by Any and again by ElementAt.
            return !matches.Any() ? null : matches.ElementAt(0);
        }

        public List<StackDefinition> GetAllAvailableStacks()
        {
            // Returns the internal list itself, so any change a caller makes to it changes this
            // configuration.
            return availableStacks;
        }

        public IEnumerable<string> GetUniqueNames()
        {
            return availableStacks.Select(server => server.Name).Distinct();
        }

        public IEnumerable<string> GetUniqueLocations()
        {
            return availableStacks.Select(server => server.Location).Distinct();
        }

        public bool IsConfigurationValid()
        {
            return availableStacks.Count != 0;
        }

        public bool OnlySingleServerAvailable()
        {
            // True only when exactly one stack is loaded.
            return IsConfigurationValid() && (availableStacks.Count == 1);
        }

        public StackDefinition GetDefaultServer()
        {
            // Throws ArgumentOutOfRangeException when the list is empty; callers should check
            // IsConfigurationValid first.
            return availableStacks.ElementAt(0);
        }

        protected void AddStack(StackDefinition stack)
        {
            availableStacks.Add(stack);
        }

        /// <summary>
        /// A null result from the loader is ignored and leaves the list empty rather than throwing.
        /// </summary>
        protected void AddStacks(IEnumerable<StackDefinition> stacks)
        {
            if (null == stacks)
            {
                return;
            }

            availableStacks.AddRange(stacks);
        }

        /// <summary>
        /// Immutable description of one stack: the constructor sets all six fields once, and
        /// equality and hashing both cover all six.
        /// </summary>
        public class StackDefinition
        {
            private readonly string name;
            private readonly string location;
            private readonly string marginUrl;
            private readonly string fixAddress;
            private readonly int fixPort;
            private readonly bool fixSSL;

            public StackDefinition(string name, 
                        string location, 
                        string marginUrl, 
                        string fixAddress, 
                        int port, 
                        bool useFixSSL)
            {
                this.name = name;
                this.location = location;
                this.marginUrl = marginUrl;
                this.fixAddress = fixAddress;
                fixPort = port;
                fixSSL = useFixSSL;
            }

            public string Name
            {
                get
                {
                    return name;
                }
            }

            public string Location
            {
                get
                {
                    return location;
                }
            }

            public string MarginUrl
            {
                get
                {
                    return marginUrl;
                }
            }

            public string FixAddress
            {
                get
                {
                    return fixAddress;
                }
            }

            public int FixPort
            {
                get
                {
                    return fixPort;
                }
            }

            public bool FixSSL
            {
                get
                {
                    return fixSSL;
                }
            }

            public override bool Equals(object obj)
            {
                var def = obj as StackDefinition;

                if (null == def)
                {
                    return false;
                }

                return Equals(def);
            }

            /// <summary>
            /// Compares every field with the static object.Equals, so two null strings count as
            /// equal. Passing null directly to this overload throws, because def.Name is read.
            /// </summary>
            public bool Equals(StackDefinition def)
            {
                return Equals(Name, def.Name) &&
                       Equals(Location, def.Location) &&
                       Equals(MarginUrl, def.MarginUrl) &&
                       Equals(FixAddress, def.FixAddress) &&
                       Equals(FixPort, def.FixPort) &&
                       Equals(FixSSL, def.FixSSL);
            }

            /// <summary>
            /// Starts at 13 and folds in each field as hash * 7 + field, skipping null strings.
            /// Example: with all strings null, port 443 and SSL on, the result is (13 * 7 + 443) *
            /// 7 + 1 = 3739. Equal definitions hash equally because the same fields feed both
            /// methods.
            /// </summary>
            public override int GetHashCode()
            {
                var hash = 13;
                hash = Name != null ? hash * 7 + Name.GetHashCode() : hash;
                hash = Location != null ? hash * 7 + Location.GetHashCode() : hash;
                hash = MarginUrl != null ? hash * 7 + MarginUrl.GetHashCode() : hash;
                hash = FixAddress != null ? hash * 7 + FixAddress.GetHashCode() : hash;

                hash = hash * 7 + FixPort;
                hash = hash * 7 + (FixSSL ? 1 : 0);
                return hash;
            }
        }
    }
}
