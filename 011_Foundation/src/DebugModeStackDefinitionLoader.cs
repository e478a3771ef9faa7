/*
 * Builds the test-environment stack list once per instance: eleven QA stacks named QA1 to QA11 and
 * two integration stacks, all tagged with the Americas region. QA hosts come from numbered
 * templates through the two Build methods. The integration stacks use fixed addresses with SSL on
 * port 443. GetStackDefinitions returns the internal list itself, not a read-only wrapper.
 */
using System;
using System.Collections.Generic;

namespace Foundation
{
    public sealed class DebugModeStackDefinitionLoader : StackDefinitionLoader
    {
        /// <summary>
        /// {0:00} pads to two digits, so stack 3 appears as 03 in the FIX host, while the margin
        /// URL template uses plain 3.
        /// </summary>
        public const string QA_STACK_FIX_ADDRESS_TEMPLATE = "fxi01.qa{0:00}.rc1.qalab.example";
        public const string QA_STACK_MARGIN_URL_TEMPLATE = "http://qa{0}.qalab.example/webservice/request";

        /// <summary>
        /// Never assigned, so it holds false and every QA stack is built without SSL on
        /// QA_FIX_PORT.
        /// </summary>
        public readonly bool QA_STACKS_USE_SSL;

        public readonly string INT1_FIX_URL = "integration-fix.fxplatform.example";
        public readonly string INT2_FIX_URL = "integration2-fix.fxplatform.example";
        public readonly string INT1_MARGIN_URL = "http://integration.fxplatform.example/webservice/request";
        public readonly string INT2_MARGIN_URL= "http://integration2.fxplatform.example/webservice/request";
        public readonly int QA_FIX_PORT = 34454;
        public readonly int SSL_FIX_PORT = 443;

        private const string QA_STACK_NAME_TEMPLATE = "QA{0}";
        private const int NUM_QA_STACKS = 11;
        private const int FIRST_QA_STACK = 1;

        private readonly List<StackConfiguration.StackDefinition> stacks = new List<StackConfiguration.StackDefinition>();

        public DebugModeStackDefinitionLoader()
        {
            // Load QA stacks 1-11
            for (int stack = FIRST_QA_STACK; stack <= NUM_QA_STACKS; stack++)
            {
                // The loop bounds are inclusive, so FIRST_QA_STACK 1 through NUM_QA_STACKS 11
                // gives eleven stacks.
                var stackName = string.Format(QA_STACK_NAME_TEMPLATE, stack);
                var stackMarginAddress = BuildQaStackMarginUrl(stack);
                var stackFixAddress = BuildQaStackFixUrl(stack);
                this.stacks.Add(new StackConfiguration.StackDefinition(
                    stackName,
                    DefaultStackDefinitionLoader.AMERICAS,
                    stackMarginAddress,
                    stackFixAddress,
                    this.QA_FIX_PORT,
                    this.QA_STACKS_USE_SSL
                    ));
            }

            // Load Int1 and Int2 stacks
            stacks.Add(
                new StackConfiguration.StackDefinition(
                "Int1",
                DefaultStackDefinitionLoader.AMERICAS,
                this.INT1_MARGIN_URL,
                this.INT1_FIX_URL,
                this.SSL_FIX_PORT,
                true
                ));

            stacks.Add(
                new StackConfiguration.StackDefinition(
                "Int2",
                DefaultStackDefinitionLoader.AMERICAS,
                this.INT2_MARGIN_URL,
                this.INT2_FIX_URL,
                this.SSL_FIX_PORT,
                true
                ));


        }

        public static String BuildQaStackMarginUrl(int stackNumber)
        {
            // The check counts characters: 99 passes, 100 throws, and -5 passes because its sign
            // makes two characters.
            if (stackNumber.ToString().Length > 2)
            {
                throw new ArgumentException("stackNumber should be a two digit decimal number. supplied value: " + stackNumber + " is not valid");
            }

            return string.Format(QA_STACK_MARGIN_URL_TEMPLATE, stackNumber);
        }
        public static String BuildQaStackFixUrl(int stackNumber)
        {
            if (stackNumber.ToString().Length > 2)
            {
                throw new ArgumentException("stackNumber should be a two digit decimal number. supplied value: " + stackNumber + " is not valid");
            }

            return string.Format(QA_STACK_FIX_ADDRESS_TEMPLATE, stackNumber);
        }

        /// <summary>
        /// Callers receive the live list, so anything they add to it changes later results from
        /// this instance.
        /// </summary>
        public IEnumerable<StackConfiguration.StackDefinition> GetStackDefinitions()
        {
            return this.stacks;
        }
    }
}
