/*
 * Wraps an interface implementation in DispatchProxy layers that inject random failures (Flaky) or
 * a fixed delay (Slow). SimulatedBuilder.Of starts a chain around an instance. Each extension
 * wraps the current outermost object, and the implicit conversion returns that outermost layer as
 * the interface. The Unwrap helpers walk the same Impl chain from the outside in.
 */
using System.Reflection;
using JalbeRa.Definitions.Exceptions;

namespace Food.Gateway.APIClient.Gateways.Simulated;

public static class SimulatedBuilderExtensions
{
    public static SimulatedBuilder.BuilderStruct<TInterface, TImpl> Flaky<TInterface, TImpl>(this SimulatedBuilder.BuilderStruct<TInterface, TImpl> builder, int? successRate = null)
        where TImpl : class, TInterface
        where TInterface : class
    {
        // Later calls wrap this layer. For example, Of<I,C>().Slow().Flaky() gives Flaky around
        // Slow around C, so each call first rolls for failure and then waits.
        return new SimulatedBuilder.BuilderStruct<TInterface, TImpl>(Gateways.Simulated.Flaky<TInterface>.Of<TInterface>(builder.Impl, successRate));
    }

    public static SimulatedBuilder.BuilderStruct<TInterface, TImpl> Slow<TInterface, TImpl>(this SimulatedBuilder.BuilderStruct<TInterface, TImpl> builder, int? delayMs = null)
        where TImpl : class, TInterface
        where TInterface : class
    {
        return new SimulatedBuilder.BuilderStruct<TInterface, TImpl>(Gateways.Simulated.Slow<TInterface>.Of<TInterface>(builder.Impl, delayMs));
    }
}

public static class SimulatedBuilder
{
    public static BuilderStruct<TInterface,TImpl> Of<TInterface, TImpl>()
        where TImpl : class, TInterface, new()
    {
        return Of<TInterface, TImpl>(new TImpl());
    }

    public static BuilderStruct<TInterface, TImpl> Of<TInterface, TImpl>(TImpl impl)
        where TImpl : class, TInterface
    {
        return new BuilderStruct<TInterface, TImpl>(impl);
    }

    public readonly struct BuilderStruct<TInterface, TImpl>
        where TImpl : class, TInterface
    {
        public TInterface Impl { get; }

        internal BuilderStruct(TImpl impl)
        {
            Impl = impl;
        }

        internal BuilderStruct(TInterface impl)
        {
            Impl = impl;
        }

        public static implicit operator TInterface(BuilderStruct<TInterface, TImpl> builder) => builder.Impl;
    }
}

public class Flaky<TInterface> : DispatchProxy, IWrapperProxy<TInterface>
{
    public TInterface Impl { get; private set; }

    protected int _successRate { get; set; }

    public static TInterface Of<TImpl>(int? successRate = null)
        where TImpl : class, TInterface, new() => Of<TImpl>(new TImpl(), successRate);

    public static TInterface Of<TImpl>(TImpl impl, int? successRate = null)
        where TImpl : class, TInterface
    {
        var p = DispatchProxy.Create<TInterface, Flaky<TInterface>>() as Flaky<TInterface>;
        // Next(1, 100) returns 1 to 99, so the default 66 lets two calls in three through. A rate
        // of 99 or more never fails, and 0 or less always fails.
        p._successRate = successRate ?? 66;
        p.Impl = impl ?? throw new ArgumentNullException(nameof(impl));
        return (TInterface)(object)p;
    }

    /// <summary>
    /// The field is static in a generic class, so each closed Flaky&lt;TInterface&gt; has its own
    /// Random shared by all its proxies.
    /// </summary>
    protected static readonly Random _random = new Random();

    protected static bool NetworkAvailable(int successRate = 66) => _random.Next(1, 100) <= successRate;

    protected override object Invoke(MethodInfo targetMethod, object[] args)
    {
        try
        {
            // The roll comes before the call, so a failed call never reaches Impl. This exception
            // is not a TargetInvocationException, so the catch lets it pass.
            if (!NetworkAvailable(_successRate)) throw new NetworkUnavailableException(new Exception($"Flaky"), true);

            return targetMethod.Invoke(Impl, args);
        }
        catch (TargetInvocationException ex)
           when (ex.InnerException != null)
        {
            // Callers see the implementation's own exception rather than the reflection wrapper.
            throw ex.InnerException;
        }
    }
}

public static class IWrapperProxyExtensions
{
    /// <summary>
    /// Yields the proxy layers from outermost inward, then the innermost object. For Flaky over
    /// Slow over C it yields Flaky, Slow, C. A null input yields a single null.
    /// </summary>
    public static IEnumerable<object> Unwrap<TInterface>(this TInterface maybeProxy) where TInterface : class
    {
        if (maybeProxy == null)
        {
            yield return null;
            yield break;
        }

        var t = maybeProxy;

        while (true)
        {
            if (!(t is IWrapperProxy<TInterface> proxy)) break;

            yield return proxy;

            t = proxy.Impl;
        }

        if (!(t is IWrapperProxy<TInterface>))
        {
            yield return t;
        }
    }

    public static TInterface Unwrapped<TInterface>(this TInterface maybeProxy) where TInterface : class
    {
        return maybeProxy.Unwrap().Last() as TInterface;
    }

    public static bool HasLayer<TInterface, IWrapperLayer>(this TInterface maybeProxy)
        where TInterface : class
        where IWrapperLayer : IWrapperProxy<TInterface>
    {
        // For example, HasLayer<I, Slow<I>> on Flaky over Slow over C returns true.
        return maybeProxy.Unwrap().Any(x => x is IWrapperLayer);
    }
}

public class Slow<TInterface> : DispatchProxy, IWrapperProxy<TInterface>
{
    public TInterface Impl { get; private set; }
    protected int _delayMs;

    public static TInterface Of<TImpl>(int? delayMs = null)
        where TImpl : class, TInterface, new() => Of<TImpl>(new TImpl(), delayMs);

    public static TInterface Of<TImpl>(TImpl impl, int? delayMs = null)
        where TImpl : class, TInterface
    {
        var p = DispatchProxy.Create<TInterface, Slow<TInterface>>() as Slow<TInterface>;
        // The default is 2500 ms. The wait blocks the calling thread, so even async methods are
        // delayed before their task is returned.
        p._delayMs = delayMs ?? 2500;
        p.Impl = impl ?? throw new ArgumentNullException(nameof(impl));
        return (TInterface)(object)p;
    }

    protected override object Invoke(MethodInfo targetMethod, object[] args)
    {
        try
        {
            Task.Delay(_delayMs).Wait();

            return targetMethod.Invoke(Impl, args);
        }
        catch (TargetInvocationException ex)
           when (ex.InnerException != null)
        {
            throw ex.InnerException;
        }
    }
}
