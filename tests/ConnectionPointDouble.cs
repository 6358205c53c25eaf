using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Runtime.Remoting.Messaging;
using System.Runtime.Remoting.Proxies;
using Xunit;

/// <summary>
/// Test double for a COM event source: a managed connection-point container whose one connection
/// point keeps the sinks that providers advise. Shared by the interop parts' tests.
/// </summary>
public sealed class ConnectionPointDouble : IConnectionPointContainer, IConnectionPoint
{
	public Guid RequestedIid;
	public readonly Dictionary<int, object> Sinks = new Dictionary<int, object>();
	private int m_nextCookie;

	public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP) { RequestedIid = riid; ppCP = this; }
	public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) { throw new NotSupportedException(); }
	public void GetConnectionInterface(out Guid pIID) { pIID = RequestedIid; }
	public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) { ppCPC = this; }
	public void Advise(object pUnkSink, out int pdwCookie) { pdwCookie = ++m_nextCookie; Sinks[pdwCookie] = pUnkSink; }
	public void Unadvise(int dwCookie) { Sinks.Remove(dwCookie); }
	public void EnumConnections(out IEnumConnections ppEnum) { throw new NotSupportedException(); }

	/// <summary>
	/// Creates the provider as the runtime does, from the _Event interface's attribute. Then, for
	/// every event of TEvent: subscribes two handlers, fires through the advised sinks of the
	/// source interface with distinct, non-default arguments, checks that both handlers got them and
	/// that each handler's answer (return value and ref arguments) reached the source, then
	/// unsubscribes one and checks that only the other runs.
	/// Returns the provider, which still holds one subscription per event.
	/// </summary>
	public static TEvent CheckEvents<TEvent>(ConnectionPointDouble source)
	{
		var attribute = typeof(TEvent).GetCustomAttribute<ComEventInterfaceAttribute>();
		Assert.NotNull(attribute);
		TEvent provider = (TEvent)Activator.CreateInstance(attribute.EventProvider, source);
		var events = typeof(TEvent).GetEvents();
		Assert.NotEmpty(events);
		foreach (EventInfo e in events)
		{
			MethodInfo method = attribute.SourceInterface.GetMethod(e.Name);
			Assert.True(method != null, attribute.SourceInterface.Name + " has no " + e.Name);
			ParameterInfo[] parameters = method.GetParameters();
			object[] args = parameters.Select((p, i) => ValueOf(p.ParameterType, 2 * i + 1)).ToArray();
			object[] answers = parameters.Select((p, i) => p.ParameterType.IsByRef ? ValueOf(p.ParameterType, 2 * i + 2) : args[i]).ToArray();
			object answer = method.ReturnType == typeof(void) ? null : ValueOf(method.ReturnType, 1);
			var first = new List<object[]>();
			var second = new List<object[]>();
			Delegate firstHandler = RecordingHandler(e.EventHandlerType, first, answers, answer);
			e.AddEventHandler(provider, firstHandler);
			e.AddEventHandler(provider, RecordingHandler(e.EventHandlerType, second, answers, answer));
			Assert.Equal(attribute.SourceInterface.GUID, source.RequestedIid);
			Fire(source, method, args, answers, answer, first, second);
			Assert.Equal(new[] { 1, 1 }, new[] { first.Count, second.Count });
			e.RemoveEventHandler(provider, firstHandler);
			Fire(source, method, args, answers, answer, first, second);
			Assert.Equal(new[] { 1, 2 }, new[] { first.Count, second.Count });
			Assert.True(first.Concat(second).All(received => Same(args, received)), e.Name + ": a handler got other arguments than the source sent");
		}
		return provider;
	}

	/// <summary>CheckEvents, then Dispose of the provider leaves no sink advised.</summary>
	public static void CheckEventsAndDisposal<TEvent>()
	{
		var source = new ConnectionPointDouble();
		var provider = CheckEvents<TEvent>(source);
		Assert.Equal(typeof(TEvent).GetEvents().Length, source.Sinks.Count);
		((IDisposable)provider).Dispose();
		Assert.Empty(source.Sinks);
	}

	private static void Fire(ConnectionPointDouble source, MethodInfo method, object[] args, object[] answers, object answer, List<object[]> first, List<object[]> second)
	{
		foreach (object sink in source.Sinks.Values.ToList())
		{
			int calls = first.Count + second.Count;
			object[] call = (object[])args.Clone();
			object result = method.Invoke(sink, call);
			if (first.Count + second.Count > calls)
				Assert.True(Equals(answer, result) && Same(answers, call), method.Name + ": the handler's answer did not reach the source");
		}
	}

	private static bool Same(object[] expected, object[] actual)
	{
		return expected.Length == actual.Length && expected.Zip(actual, (x, y) => Equals(x, y)).All(same => same);
	}

	/// <summary>Value n of a type: distinct for each n, not the type's default for odd n.</summary>
	private static object ValueOf(Type type, int n)
	{
		if (type.IsByRef) type = type.GetElementType();
		if (type.IsEnum) return Enum.ToObject(type, n);
		if (type.IsInterface) return new Stand(type).GetTransparentProxy();
		if (type == typeof(bool)) return n % 2 == 1;
		return Convert.ChangeType(n, type);
	}

	/// <summary>A handler that records its arguments, sets its ref arguments to answers and returns answer.</summary>
	private static Delegate RecordingHandler(Type handlerType, List<object[]> received, object[] answers, object answer)
	{
		MethodInfo invoke = handlerType.GetMethod("Invoke");
		var parameters = invoke.GetParameters().Select(p => Expression.Parameter(p.ParameterType, p.Name)).ToArray();
		var body = new List<Expression> { Expression.Call(Expression.Constant(received), "Add", null, Expression.NewArrayInit(typeof(object), parameters.Select(p => Expression.Convert(p, typeof(object))))) };
		body.AddRange(parameters.Where(p => p.IsByRef).Select(p => Expression.Assign(p, Expression.Constant(answers[Array.IndexOf(parameters, p)], p.Type))));
		body.Add(invoke.ReturnType == typeof(void) ? (Expression)Expression.Empty() : Expression.Constant(answer, invoke.ReturnType));
		return Expression.Lambda(handlerType, Expression.Block(body), parameters).Compile();
	}

	/// <summary>An object of an interface, for arguments; it takes no calls.</summary>
	private sealed class Stand : RealProxy
	{
		public Stand(Type type) : base(type) { }
		public override IMessage Invoke(IMessage message) { throw new NotSupportedException(); }
	}
}
