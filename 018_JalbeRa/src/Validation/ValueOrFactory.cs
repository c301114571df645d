namespace JalbeRa.Validation;
/// <summary>
/// Encapsulates a value that may or may not be retreived lazily from a factory method.
/// </summary>
/// <typeparam name="T">The type of the value. Usually a reference type as a lazy implementation for value types will probably have little benefit or be too much overhead.</typeparam>
/// <remarks>
/// Implicit operators are defined to minimize the noise of wrapping a getter in a
/// <see cref="Func{TResult}"/> constructor, or an actual value in a constructor.
/// </remarks>
/// <example>
/// <code>
/// // Retrieval of "new Dog()" deferred until Value is accessed.
/// var dogGetter = new ValueOrFactory&lt;Dog&gt;(() => new Dog());
/// var dog = dogGetter.Value;
/// 
/// // Eagerly retrieved singleton instance.
/// var dogGetter = new ValueOrFactory&lt;Dog&gt;(myDogSingletonInstance);
/// // Resulting value is the singleton instance.
/// var dog = dogGetter.Value;
/// 
/// // Implicit operator converts direct declaration
///
/// ValueOrFactory&lt;Dog&gt; dogGetter = new Dog();
/// 
/// // This is also valid because of an implicit operator for setting.
/// dogGetter = new Dog();
/// </code>
/// </example>
public struct ValueOrFactory<T>
{
    /// <summary>
    /// Left null in a default-constructed struct, in which case Value throws a
    /// NullReferenceException.
    /// </summary>
    private readonly Func<T> _factory;

    /// <summary>
    /// Resulting value is either the instantiated factory result, or the direct value.
    /// </summary>
    public T Value => _factory();

    /// <summary>
    /// <see cref="Value"/> will return <paramref name="value"/>.
    /// </summary>
    /// <param name="value"><see cref="Value"/> will return this value.</param>
    public ValueOrFactory(T value)
        : this(factory: () => value)
    { }
    /// <summary>
    /// Value will be retrieved from instatiating <paramref name="factory"/> each time <see cref="Value"/> is requested.
    /// </summary>
    /// <param name="factory">Value will be retrieved from instatiating this each time <see cref="Value"/> is requested.</param>
    public ValueOrFactory(Func<T> factory)
    {
        _factory = factory;
    }

    /// <summary>
    /// Implicitly wraps a direct value into an <see cref="ValueOrFactory{T}"/>.
    /// </summary>
    /// <param name="value">Assigned as the return value of <see cref="Value"/>.</param>
    public static implicit operator ValueOrFactory<T>(T value) => new ValueOrFactory<T>(value);
    /// <summary>
    /// Implicitly wraps a factory into an <see cref="ValueOrFactory{T}"/>.
    /// </summary>
    /// <param name="factory">Assigned as the backing factory method for <see cref="Value"/>.</param>
    public static implicit operator ValueOrFactory<T>(Func<T> factory) => new ValueOrFactory<T>(factory);

    /// <summary>
    /// Implicitly unwraps the value or factory result from an <see cref="ValueOrFactory{T}"/> instance.
    /// </summary>
    /// <param name="getter">The value will be unwrapped from <see cref="Value"/>.</param>
    public static implicit operator T(ValueOrFactory<T> getter) => getter.Value;
    /// <summary>
    /// Implicitly unwraps the factory function from an <see cref="ValueOrFactory{T}"/> instance.
    /// </summary>
    /// <param name="getter">The factory will be unwrapped from the internal factory function.</param>
    public static implicit operator Func<T>(ValueOrFactory<T> getter) => getter._factory;
}
