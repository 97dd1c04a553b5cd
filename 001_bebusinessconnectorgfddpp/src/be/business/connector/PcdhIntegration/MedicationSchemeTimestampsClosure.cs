/*
 * Lets AspectJ around advice proceed into the wrapped medication scheme timestamps retrieval. The
 * closure carries the target module, the request and the join point in its state array. run
 * ignores its own arguments and hands those three stored values to the module's around-body
 * method, returning whatever that method returns.
 */
namespace be.business.connector.PcdhIntegration
{
	[global::IKVM.Attributes.SourceFile("PCDHIntegrationModuleImpl.java")]
	[global::IKVM.Attributes.Modifiers(global::IKVM.Attributes.Modifiers.Public)]
	public class MedicationSchemeTimestampsClosure : global::org.aspectj.runtime.@internal.AroundClosure
	{
		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(1)]
		public MedicationSchemeTimestampsClosure(object[] state) : base(state)
		{
		}
		
		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(1)]
		public override object run(object[] args)
		{
			// The casts fix the state layout: index 0 must hold the module, 1 the request and 2
			// the join point, or a cast fails at run time.
			return global::be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl.getMedicationSchemeTimestamps_aroundBody0((global::be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl)state[0], (global::be.business.connector.gfddpp.domain.medicationscheme.protocol.RetrieveTimestampsRequest)state[1], (global::org.aspectj.lang.JoinPoint)state[2]);
		}
	}
}
