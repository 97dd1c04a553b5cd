namespace be.business.connector.gfddpp.tipsystem {

	/// <summary>
	/// Around-advice closures: each unpacks its state array and calls the matching woven method
	/// body; the array order must match what the caller packed.
	/// </summary>
	public class ArchivePrescriptionClosure : org.aspectj.runtime.@internal.AroundClosure {
		public ArchivePrescriptionClosure(object[] objarr) : base(objarr) {
		}

		public override object run(object[] objarr) {
			// Index 0 is the target module, the middle entries are the call arguments, and the
			// last is the join point.
			object[] closureState = state;
			return TIPSystemIntegrationModuleImpl.archivePrescription_aroundBody0((TIPSystemIntegrationModuleImpl)closureState[0], (string)closureState[1], (org.aspectj.lang.JoinPoint)closureState[2]);
		}
	}

	public class UpdateDataClosure : org.aspectj.runtime.@internal.AroundClosure {
		public UpdateDataClosure(object[] objarr) : base(objarr) {
		}

		public override object run(object[] objarr) {
			object[] closureState = state;
			// Index 3 holds a boxed boolean, turned back into a primitive before the call.
			return TIPSystemIntegrationModuleImpl.updateData_aroundBody10((TIPSystemIntegrationModuleImpl)closureState[0], (byte[])closureState[1], (string)closureState[2], org.aspectj.runtime.@internal.Conversions.booleanValue(closureState[3]), (be.business.connector.gfddpp.domain.ThreeStateBoolean)closureState[4], (org.aspectj.lang.JoinPoint)closureState[5]);
		}
	}

	public class GetStatusMessagesClosure : org.aspectj.runtime.@internal.AroundClosure {
		public GetStatusMessagesClosure(object[] objarr) : base(objarr) {
		}

		public override object run(object[] objarr) {
			object[] closureState = state;
			return TIPSystemIntegrationModuleImpl.getStatusMessages_aroundBody12((TIPSystemIntegrationModuleImpl)closureState[0], (string)closureState[1], (string)closureState[2], (org.aspectj.lang.JoinPoint)closureState[3]);
		}
	}

	public class ArchivePrescriptionCommentClosure : org.aspectj.runtime.@internal.AroundClosure {
		public ArchivePrescriptionCommentClosure(object[] objarr) : base(objarr) {
		}

		public override object run(object[] objarr) {
			object[] closureState = state;
			return TIPSystemIntegrationModuleImpl.archivePrescriptionComment_aroundBody2((TIPSystemIntegrationModuleImpl)closureState[0], (string)closureState[1], (string)closureState[2], (org.aspectj.lang.JoinPoint)closureState[3]);
		}
	}

	public class RegisterDataClosure : org.aspectj.runtime.@internal.AroundClosure {
		public RegisterDataClosure(object[] objarr) : base(objarr) {
		}

		public override object run(object[] objarr) {
			object[] closureState = state;
			return TIPSystemIntegrationModuleImpl.registerData_aroundBody4((TIPSystemIntegrationModuleImpl)closureState[0], (byte[])closureState[1], (string)closureState[2], org.aspectj.runtime.@internal.Conversions.booleanValue(closureState[3]), (be.business.connector.gfddpp.domain.ThreeStateBoolean)closureState[4], (org.aspectj.lang.JoinPoint)closureState[5]);
		}
	}

	public class RegisterMedicationSchemeEntriesClosure : org.aspectj.runtime.@internal.AroundClosure {
		public RegisterMedicationSchemeEntriesClosure(object[] objarr) : base(objarr) {
		}

		public override object run(object[] objarr) {
			object[] closureState = state;
			return TIPSystemIntegrationModuleImpl.registerMedicationSchemeEntries_aroundBody6((TIPSystemIntegrationModuleImpl)closureState[0], (be.business.connector.gfddpp.domain.medicationscheme.protocol.StoreDataEntriesRequest)closureState[1], (org.aspectj.lang.JoinPoint)closureState[2]);
		}
	}

	public class RevokeDataClosure : org.aspectj.runtime.@internal.AroundClosure {
		public RevokeDataClosure(object[] objarr) : base(objarr) {
		}

		public override object run(object[] objarr) {
			object[] closureState = state;
			// revokeData returns nothing, so the closure returns null to satisfy the object
			// signature.
			TIPSystemIntegrationModuleImpl.revokeData_aroundBody8((TIPSystemIntegrationModuleImpl)closureState[0], (byte[])closureState[1], (string)closureState[2], org.aspectj.runtime.@internal.Conversions.booleanValue(closureState[3]), (be.business.connector.gfddpp.domain.ThreeStateBoolean)closureState[4], (org.aspectj.lang.JoinPoint)closureState[5]);
			return null;
		}
	}
}
