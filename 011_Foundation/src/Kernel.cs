/*
 * Lazily builds one Ninject StandardKernel with no modules on first use and routes Bind and Get
 * through it. Every binding and resolution in the program therefore shares that single container.
 */
using Ninject;
using Ninject.Modules;
using Ninject.Syntax;

namespace Foundation
{
    public static class Kernel
    {
        private static IKernel kernel;

        public static IKernel NInjectKernel { get { return kernel ?? (kernel = GetStandardKernel()); } }

        private static IKernel GetStandardKernel()
        {
            return new StandardKernel(new INinjectModule[] { });
        }

        public static IBindingToSyntax<T> Bind<T>()
        {
            return NInjectKernel.Bind<T>();
        }

        public static T Get<T>()
        {
            return NInjectKernel.Get<T>();
        }
    }
}
