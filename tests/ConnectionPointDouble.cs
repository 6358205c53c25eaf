using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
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

	/// <summary>Creates the provider as the runtime does, from the _Event interface's attribute.</summary>
	public static TEvent CreateProvider<TEvent>(object container)
	{
		var attribute = typeof(TEvent).GetCustomAttribute<ComEventInterfaceAttribute>();
		Assert.NotNull(attribute);
		return (TEvent)Activator.CreateInstance(attribute.EventProvider, container);
	}

	/// <summary>
	/// For every event of TEvent: subscribes two handlers, fires through the advised sinks of the
	/// source interface, checks both ran, unsubscribes one and checks that only the other runs.
	/// Returns the provider, which still holds one subscription per event.
	/// </summary>
	public static TEvent CheckEvents<TEvent>(ConnectionPointDouble source)
	{
		var attribute = typeof(TEvent).GetCustomAttribute<ComEventInterfaceAttribute>();
		TEvent provider = CreateProvider<TEvent>(source);
		var events = typeof(TEvent).GetEvents();
		Assert.NotEmpty(events);
		foreach (EventInfo e in events)
		{
			var calls = new int[2];
			Delegate first = CountingHandler(e.EventHandlerType, calls, 0);
			Delegate second = CountingHandler(e.EventHandlerType, calls, 1);
			e.AddEventHandler(provider, first);
			e.AddEventHandler(provider, second);
			Assert.Equal(attribute.SourceInterface.GUID, source.RequestedIid);
			Fire(source, attribute.SourceInterface, e.Name);
			Assert.Equal(new[] { 1, 1 }, calls);
			e.RemoveEventHandler(provider, first);
			Fire(source, attribute.SourceInterface, e.Name);
			Assert.Equal(new[] { 1, 2 }, calls);
		}
		return provider;
	}

	private static void Fire(ConnectionPointDouble source, Type sourceInterface, string name)
	{
		MethodInfo method = sourceInterface.GetMethod(name);
		Assert.True(method != null, sourceInterface.Name + " has no " + name);
		object[] args = method.GetParameters().Select(p => DefaultOf(p.ParameterType)).ToArray();
		foreach (object sink in source.Sinks.Values.ToList())
			method.Invoke(sink, args);
	}

	private static object DefaultOf(Type type)
	{
		if (type.IsByRef) type = type.GetElementType();
		return type.IsValueType ? Activator.CreateInstance(type) : null;
	}

	private static Delegate CountingHandler(Type handlerType, int[] calls, int slot)
	{
		MethodInfo invoke = handlerType.GetMethod("Invoke");
		var parameters = invoke.GetParameters().Select(p => Expression.Parameter(p.ParameterType, p.Name)).ToArray();
		Expression body = Expression.PostIncrementAssign(Expression.ArrayAccess(Expression.Constant(calls), Expression.Constant(slot)));
		if (invoke.ReturnType != typeof(void))
			body = Expression.Block(body, Expression.Default(invoke.ReturnType));
		else
			body = Expression.Block(typeof(void), body);
		return Expression.Lambda(handlerType, body, parameters).Compile();
	}
}
