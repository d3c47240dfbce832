/*
 * Declares a callback type that takes a G6PLQy3uym3uxPKSNZu.ActivationResult and returns nothing.
 */
namespace Callbacks
{	
	delegate void ResultHandler(G6PLQy3uym3uxPKSNZu.ActivationResult result);
}
