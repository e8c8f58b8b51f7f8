/*
 * Exception carrying a message and the exception that caused it.
 */
using System;

namespace RBSP
{
	public class RequestFailedException : Exception
	{
		public RequestFailedException( string errorMsg, Exception innerException)
		:base(errorMsg, innerException)
		{
		}
	}
}
