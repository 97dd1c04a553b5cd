/*
 * Holds one subject's update marker: an identifier string, the Calendar of its last update and an
 * integer version. The values are set either through the three-argument constructor or through the
 * setters. No field is checked, so the ID and Calendar may be null and version stays 0 unless it
 * is set. toString prints all three values on separate indented lines.
 */
namespace be.business.connector.gfddpp.domain.medicationscheme
{
	public class SubjectTimestamp : global::java.lang.Object
	{
		private string subjectID;
		
		private global::java.util.Calendar lastUpdated;

		private int version;

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(new byte[] { 159, 152, 104 })]
		public SubjectTimestamp() : base()
		{
		}
		
		/// <summary>
		/// Stores the Calendar reference as passed, so later changes to that same Calendar object
		/// show through getLastUpdated.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(new byte[] { 159, 155, 104, 103, 103, 103 })]
		public SubjectTimestamp(string subjectId, global::java.util.Calendar lastUpdated, int version)
		{
			subjectID = subjectId;
			this.lastUpdated = lastUpdated;
			this.version = version;
		}
		
		public virtual string getSubjectID() => subjectID;
		
		public virtual void setSubjectID(string subjectID)
		{
			this.subjectID = subjectID;
		}
		
		public virtual global::java.util.Calendar getLastUpdated() => lastUpdated;
		
		public virtual void setLastUpdated(global::java.util.Calendar lastUpdated)
		{
			this.lastUpdated = lastUpdated;
		}
		
		public virtual int getVersion() => version;
		
		public virtual void setVersion(int version)
		{
			this.version = version;
		}

		[global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		[global::IKVM.Attributes.LineNumberTable(new byte[] { 159, 186, 102, 108, 109, 108, 109, 108, 109 })]
		public override string toString()
		{
			global::java.lang.StringBuilder builder = new global::java.lang.StringBuilder();
			builder.append("Subject of Timestamp: ");
			builder.append(subjectID);
			builder.append("\n\t lastUpdated: ");
			// A null subject ID or Calendar prints as "null", because StringBuilder.append accepts
			// null. The Calendar prints through its own toString rather than as a formatted date.
			builder.append((object)lastUpdated);
			builder.append("\n\t version: ");
			builder.append(version);
			return builder.toString();
		}
	}
}
