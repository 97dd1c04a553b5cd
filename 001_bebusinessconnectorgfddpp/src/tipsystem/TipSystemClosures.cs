/*
 * Each class here is an AspectJ AroundClosure that replays one intercepted
 * TIPSystemIntegrationModuleImpl operation. The constructor hands an object array to the base
 * closure, and run ignores its own args and unpacks that stored state by position to call the
 * matching static body method. Slot 0 holds the module instance and the last slot holds the
 * JoinPoint, with the operation's arguments in order between them, so the array layout must match
 * each body's parameter list exactly. The boolean argument travels boxed and is unboxed with
 * Conversions.booleanValue before the call. Every run except RevokeDataClosure's hands the body's
 * result back to the advice that invoked it.
 */
namespace be.business.connector.gfddpp.tipsystem {

	public class ArchivePrescriptionClosure : org.aspectj.runtime.@internal.AroundClosure {
		public ArchivePrescriptionClosure(object[] state) : base(state) {
		}

		public override object run(object[] args) {
			return TIPSystemIntegrationModuleImpl.archivePrescription_aroundBody0((TIPSystemIntegrationModuleImpl)state[0], (string)state[1], (org.aspectj.lang.JoinPoint)state[2]);
		}
	}

	public class UpdateDataClosure : org.aspectj.runtime.@internal.AroundClosure {
		public UpdateDataClosure(object[] state) : base(state) {
		}

		public override object run(object[] args) {
			// Expected layout, e.g. {module, payload bytes, "some id", Boolean.TRUE, a
			// ThreeStateBoolean, joinPoint}; a slot holding the wrong type fails at its cast with
			// InvalidCastException before the body runs.
			return TIPSystemIntegrationModuleImpl.updateData_aroundBody10((TIPSystemIntegrationModuleImpl)state[0], (byte[])state[1], (string)state[2], org.aspectj.runtime.@internal.Conversions.booleanValue(state[3]), (be.business.connector.gfddpp.domain.ThreeStateBoolean)state[4], (org.aspectj.lang.JoinPoint)state[5]);
		}
	}

	public class GetStatusMessagesClosure : org.aspectj.runtime.@internal.AroundClosure {
		public GetStatusMessagesClosure(object[] state) : base(state) {
		}

		public override object run(object[] args) {
			return TIPSystemIntegrationModuleImpl.getStatusMessages_aroundBody12((TIPSystemIntegrationModuleImpl)state[0], (string)state[1], (string)state[2], (org.aspectj.lang.JoinPoint)state[3]);
		}
	}

	public class ArchivePrescriptionCommentClosure : org.aspectj.runtime.@internal.AroundClosure {
		public ArchivePrescriptionCommentClosure(object[] state) : base(state) {
		}

		public override object run(object[] args) {
			return TIPSystemIntegrationModuleImpl.archivePrescriptionComment_aroundBody2((TIPSystemIntegrationModuleImpl)state[0], (string)state[1], (string)state[2], (org.aspectj.lang.JoinPoint)state[3]);
		}
	}

	public class RegisterDataClosure : org.aspectj.runtime.@internal.AroundClosure {
		public RegisterDataClosure(object[] state) : base(state) {
		}

		public override object run(object[] args) {
			// Uses the same six-slot layout as UpdateDataClosure, so both closures can be built
			// from identically ordered arrays.
			return TIPSystemIntegrationModuleImpl.registerData_aroundBody4((TIPSystemIntegrationModuleImpl)state[0], (byte[])state[1], (string)state[2], org.aspectj.runtime.@internal.Conversions.booleanValue(state[3]), (be.business.connector.gfddpp.domain.ThreeStateBoolean)state[4], (org.aspectj.lang.JoinPoint)state[5]);
		}
	}

	public class RegisterMedicationSchemeEntriesClosure : org.aspectj.runtime.@internal.AroundClosure {
		public RegisterMedicationSchemeEntriesClosure(object[] state) : base(state) {
		}

		public override object run(object[] args) {
			return TIPSystemIntegrationModuleImpl.registerMedicationSchemeEntries_aroundBody6((TIPSystemIntegrationModuleImpl)state[0], (be.business.connector.gfddpp.domain.medicationscheme.protocol.StoreDataEntriesRequest)state[1], (org.aspectj.lang.JoinPoint)state[2]);
		}
	}

	public class RevokeDataClosure : org.aspectj.runtime.@internal.AroundClosure {
		public RevokeDataClosure(object[] state) : base(state) {
		}

		public override object run(object[] args) {
			// The revoke body returns nothing, so run returns null to fill the object return type.
			TIPSystemIntegrationModuleImpl.revokeData_aroundBody8((TIPSystemIntegrationModuleImpl)state[0], (byte[])state[1], (string)state[2], org.aspectj.runtime.@internal.Conversions.booleanValue(state[3]), (be.business.connector.gfddpp.domain.ThreeStateBoolean)state[4], (org.aspectj.lang.JoinPoint)state[5]);
			return null;
		}
	}
}
