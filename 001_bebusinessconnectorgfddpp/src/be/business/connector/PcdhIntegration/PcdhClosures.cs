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
		public GetDataClosure(object[] objarr) : base(objarr)
		{
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(1)]
		public override object run(object[] objarr)
		{
			object[] arguments = this.state;
			return global::be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl.getData_aroundBody6((global::be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl)arguments[0], (string)arguments[1], (string)arguments[2], (string)arguments[3], (string)arguments[4], global::org.aspectj.runtime.@internal.Conversions.booleanValue(arguments[5]), (byte[])arguments[6], global::org.aspectj.runtime.@internal.Conversions.booleanValue(arguments[7]), (global::be.business.connector.gfddpp.domain.ThreeStateBoolean)arguments[8], (global::org.aspectj.lang.JoinPoint)arguments[9]);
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
		public GetDataTypesClosure(object[] objarr) : base(objarr)
		{
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(1)]
		public override object run(object[] objarr)
		{
			object[] arguments = this.state;
			return global::be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl.getDataTypes_aroundBody8((global::be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl)arguments[0], (string)arguments[1], (string)arguments[2], global::org.aspectj.runtime.@internal.Conversions.booleanValue(arguments[3]), (global::be.business.connector.gfddpp.domain.ThreeStateBoolean)arguments[4], (global::org.aspectj.lang.JoinPoint)arguments[5]);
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
		public GetPharmacyDetailsClosure(object[] objarr) : base(objarr)
		{
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(1)]
		public override object run(object[] objarr)
		{
			object[] arguments = this.state;
			return global::be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl.getPharmacyDetails_aroundBody4((global::be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl)arguments[0], (string)arguments[1], (string)arguments[2], (string)arguments[3], (string)arguments[4], (string)arguments[5], global::org.aspectj.runtime.@internal.Conversions.booleanValue(arguments[6]), (global::be.business.connector.gfddpp.domain.ThreeStateBoolean)arguments[7], (global::org.aspectj.lang.JoinPoint)arguments[8]);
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
		public GetMedicationSchemeEntriesClosure(object[] objarr) : base(objarr)
		{
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(1)]
		public override object run(object[] objarr)
		{
			object[] arguments = this.state;
			return global::be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl.getMedicationSchemeEntries_aroundBody2((global::be.business.connector.PcdhIntegration.PCDHIntegrationModuleImpl)arguments[0], (global::be.business.connector.gfddpp.domain.medicationscheme.protocol.FetchDataEntriesRequest)arguments[1], (global::org.aspectj.lang.JoinPoint)arguments[2]);
		}
	}
}
