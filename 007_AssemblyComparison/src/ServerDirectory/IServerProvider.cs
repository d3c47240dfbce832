/*
 * Declares an interface whose implementers expose a get-only UriCollection of servers.
 */
using DeployLX.Licensing.v3;

namespace ServerDirectory
{	
	interface IServerProvider
	{
		UriCollection Servers {get;}
	}
}
