// Stand-in for COM+ (System.EnterpriseServices), whose ContextUtil Mono leaves unimplemented.
// Only the members SolriLio uses. It runs no transactions, so a vote changes nothing.
using System;

namespace System.EnterpriseServices
{
	public enum TransactionOption
	{
		Required = 3,
		RequiresNew = 4
	}

	[AttributeUsage(AttributeTargets.Class)]
	public sealed class TransactionAttribute : Attribute
	{
		public TransactionAttribute(TransactionOption val)
		{
		}
	}

	public abstract class ServicedComponent
	{
	}

	public static class ContextUtil
	{
		public static void SetComplete()
		{
		}

		public static void SetAbort()
		{
		}
	}
}
