/*
 * Defines the Live, Beta and Demo stacks, each in the Americas, Asia and Europe, for nine
 * definitions in all. Every definition uses FIX port 443 with the SSL flag set. A stack is
 * identified by its environment name and region together, since each name appears three times. The
 * list is filled in the constructor and exposed through a read-only wrapper.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Foundation
{
    public class DefaultStackDefinitionLoader : StackDefinitionLoader
    {
        public const string BETA_FIX_URL = "bret-fix-ssl.fxplatform.example";
        public const string BETA_FIX_URL_LDN = "bret-fix-ssl.ld4.fxplatform.example";
        public const string BETA_FIX_URL_TOK = "bret-fix-ssl.tk1.fxplatform.example";

        public const string PRET_FIX_URL = "pret-fix-ssl.fxplatform.example";
        public const string PRET_FIX_URL_LDN = "pret-fix-ssl.ld4.fxplatform.example";
        public const string PRET_FIX_URL_TOK = "pret-fix-ssl.tk1.fxplatform.example";
        public const string PRET_MARGIN_URL = "https://pret-dl.fxplatform.example/webservice/request";
        public const string PRET_MARGIN_LDN_URL = "https://pret-dl.ld4.fxplatform.example/webservice/request";
        public const string PRET_MARGIN_TOK_URL = "https://pret-dl.tk1.fxplatform.example/webservice/request";

        public const string DEMO_FIX_URL = "dret-fix-ssl.fxplatform.example";
        public const string DEMO_FIX_URL_LDN = "dret-fix-ssl.ld4.fxplatform.example";
        public const string DEMO_FIX_URL_TOK = "dret-fix-ssl.tk1.fxplatform.example";
        public const string DEMO_MARGIN_URL = "https://dret-dl.fxplatform.example/webservice/request";
        public const string DEMO_MARGIN_LDN_URL = "https://dret-dl.ld4.fxplatform.example/webservice/request";
        public const string DEMO_MARGIN_TOK_URL = "https://dret-dl.tk1.fxplatform.example/webservice/request";

        public const string BETA_MARGIN_URL = "https://bret-dl.fxplatform.example/webservice/request";
        public const string BETA_MARGIN_AUTO_URL = "https://bret-dl.auto.fxplatform.example/webservice/request";
        public const string BETA_MARGIN_LDN_URL = "https://bret-dl.ld4.fxplatform.example/webservice/request";
        public const string BETA_MARGIN_TOK_URL = "https://bret-dl.tk1.fxplatform.example/webservice/request";

        public const int FIX_PORT = 443;

        public const string LIVE = "Live";
        public const string BETA = "Beta";
        public const string DEMO = "Demo";

        public const string ASIA = "Asia";
        public const string AMERICAS = "Americas";
        public const string EUROPE = "Europe";

        /// <summary>
        /// Protected so subclasses can add stacks after this constructor runs. The wrapper from
        /// GetStackDefinitions is a view over this list, so those additions show through.
        /// </summary>
        protected readonly List<StackConfiguration.StackDefinition> stacks = new List<StackConfiguration.StackDefinition>();

        public DefaultStackDefinitionLoader()
        {
            // Within each environment the regions run Americas, Asia, Europe. Americas uses the
            // unsuffixed constants, Asia the _TOK ones and Europe the _LDN ones.
            stacks.Add(new StackConfiguration.StackDefinition(LIVE, AMERICAS, PRET_MARGIN_URL, PRET_FIX_URL, FIX_PORT, true));
            stacks.Add(new StackConfiguration.StackDefinition(LIVE, ASIA, PRET_MARGIN_TOK_URL, PRET_FIX_URL_TOK, FIX_PORT, true));
            stacks.Add(new StackConfiguration.StackDefinition(LIVE, EUROPE, PRET_MARGIN_LDN_URL, PRET_FIX_URL_LDN, FIX_PORT, true));

            stacks.Add(new StackConfiguration.StackDefinition(BETA, AMERICAS, BETA_MARGIN_URL, BETA_FIX_URL, FIX_PORT, true));
            stacks.Add(new StackConfiguration.StackDefinition(BETA, ASIA, BETA_MARGIN_TOK_URL, BETA_FIX_URL_TOK, FIX_PORT, true));
            stacks.Add(new StackConfiguration.StackDefinition(BETA, EUROPE, BETA_MARGIN_LDN_URL, BETA_FIX_URL_LDN, FIX_PORT, true));

            stacks.Add(new StackConfiguration.StackDefinition(DEMO, AMERICAS, DEMO_MARGIN_URL, DEMO_FIX_URL, FIX_PORT, true));
            stacks.Add(new StackConfiguration.StackDefinition(DEMO, ASIA, DEMO_MARGIN_TOK_URL, DEMO_FIX_URL_TOK, FIX_PORT, true));
            stacks.Add(new StackConfiguration.StackDefinition(DEMO, EUROPE, DEMO_MARGIN_LDN_URL, DEMO_FIX_URL_LDN, FIX_PORT, true));

        }

        public virtual IEnumerable<StackConfiguration.StackDefinition> GetStackDefinitions()
        {
            // Virtual so a subclass can replace the set. A new wrapper is made on each call, and
            // callers cannot add or remove through it.
            return new ReadOnlyCollection<StackConfiguration.StackDefinition>(this.stacks);
        }
    }
}
