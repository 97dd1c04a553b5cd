namespace be.business.connector.PcdhIntegration
{
	/// <summary>
	/// AspectJ around-closure: state holds the target module, the call's arguments (booleans boxed) and the join point, in the order the woven caller packs them.
	/// </summary>
	[global::IKVM.Attributes.SourceFile("PCDHIntegrationModuleImpl.java")]
	[global::IKVM.Attributes.Modifiers(global::IKVM.Attributes.Modifiers.Public)]
	public class GetDataClosure : global::org.aspectj.runtime.@internal.AroundClosure
	{
		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(1)]
		public GetDataClosure(object[] state) : base(state)
		{
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(1)]
		public override object run(object[] args)
		{
			return global::be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl.getData_aroundBody6((global::be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl)state[0], (string)state[1], (string)state[2], (string)state[3], (string)state[4], global::org.aspectj.runtime.@internal.Conversions.booleanValue(state[5]), (byte[])state[6], global::org.aspectj.runtime.@internal.Conversions.booleanValue(state[7]), (global::be.business.connector.gfddpp.domain.ThreeStateBoolean)state[8], (global::org.aspectj.lang.JoinPoint)state[9]);
		}
	}

	/// <summary>
	/// AspectJ around-closure: state holds the target module, the call's arguments (booleans boxed) and the join point, in the order the woven caller packs them.
	/// </summary>
	[global::IKVM.Attributes.SourceFile("PCDHIntegrationModuleImpl.java")]
	[global::IKVM.Attributes.Modifiers(global::IKVM.Attributes.Modifiers.Public)]
	public class GetDataTypesClosure : global::org.aspectj.runtime.@internal.AroundClosure
	{
		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(1)]
		public GetDataTypesClosure(object[] state) : base(state)
		{
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(1)]
		public override object run(object[] args)
		{
			return global::be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl.getDataTypes_aroundBody8((global::be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl)state[0], (string)state[1], (string)state[2], global::org.aspectj.runtime.@internal.Conversions.booleanValue(state[3]), (global::be.business.connector.gfddpp.domain.ThreeStateBoolean)state[4], (global::org.aspectj.lang.JoinPoint)state[5]);
		}
	}

	/// <summary>
	/// AspectJ around-closure: state holds the target module, the call's arguments (booleans boxed) and the join point, in the order the woven caller packs them.
	/// </summary>
	[global::IKVM.Attributes.SourceFile("PCDHIntegrationModuleImpl.java")]
	[global::IKVM.Attributes.Modifiers(global::IKVM.Attributes.Modifiers.Public)]
	public class GetPharmacyDetailsClosure : global::org.aspectj.runtime.@internal.AroundClosure
	{
		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(1)]
		public GetPharmacyDetailsClosure(object[] state) : base(state)
		{
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(1)]
		public override object run(object[] args)
		{
			return global::be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl.getPharmacyDetails_aroundBody4((global::be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl)state[0], (string)state[1], (string)state[2], (string)state[3], (string)state[4], (string)state[5], global::org.aspectj.runtime.@internal.Conversions.booleanValue(state[6]), (global::be.business.connector.gfddpp.domain.ThreeStateBoolean)state[7], (global::org.aspectj.lang.JoinPoint)state[8]);
		}
	}

	/// <summary>
	/// AspectJ around-closure: state holds the target module, the call's arguments (booleans boxed) and the join point, in the order the woven caller packs them.
	/// </summary>
	[global::IKVM.Attributes.SourceFile("PCDHIntegrationModuleImpl.java")]
	[global::IKVM.Attributes.Modifiers(global::IKVM.Attributes.Modifiers.Public)]
	public class GetMedicationSchemeEntriesClosure : global::org.aspectj.runtime.@internal.AroundClosure
	{
		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(1)]
		public GetMedicationSchemeEntriesClosure(object[] state) : base(state)
		{
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(1)]
		public override object run(object[] args)
		{
			return global::be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl.getMedicationSchemeEntries_aroundBody2((global::be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl)state[0], (global::be.business.connector.gfddpp.domain.medicationscheme.protocol.FetchDataEntriesRequest)state[1], (global::org.aspectj.lang.JoinPoint)state[2]);
		}
	}
}
