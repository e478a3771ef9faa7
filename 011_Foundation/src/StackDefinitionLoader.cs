/*
 * Source of the server stacks that StackConfiguration loads once at construction.
 */
using System.Collections.Generic;

namespace Foundation
{
    public interface StackDefinitionLoader
    {
        IEnumerable<StackConfiguration.StackDefinition> GetStackDefinitions();
    }
}
