// Stand-in for the recipe executor connector module; its server is the in-process RecipeServer over a data folder.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml.Linq;
using be.business.connector.common;
using be.business.connector.core.exceptions;
using be.business.connector.core.utils;
using be.business.connector.recipe.executor.domain;

namespace be.business.connector.recipe.executor
{
	public interface ExecutorIntegrationModule
	{
		GetPrescriptionForExecutorResult getPrescription(string rid);
		void markAsDelivered(string rid);
		void markAsUndelivered(string rid);
		void markAsArchived(string rid);
		void revokePrescription(string rid, string reason);
		void createFeedback(long prescriberId, string rid, byte[] content);
		java.util.List listNotifications(bool readFlag);
	}

	public class ExecutorIntegrationModuleImpl : java.lang.Object, ExecutorIntegrationModule
	{
		protected virtual void checkSession() => ApplicationConfig.getInstance().assertValidSession();

		public virtual GetPrescriptionForExecutorResult getPrescription(string rid) { checkSession(); return RecipeServer.getPrescription(rid); }
		public virtual void markAsDelivered(string rid) { checkSession(); RecipeServer.changeStatus(rid, RecipeServer.DELIVERED, null); }
		public virtual void markAsUndelivered(string rid) { checkSession(); RecipeServer.changeStatus(rid, RecipeServer.NOT_DELIVERED, null); }
		public virtual void markAsArchived(string rid) { checkSession(); RecipeServer.changeStatus(rid, RecipeServer.ARCHIVED, null); }
		public virtual void revokePrescription(string rid, string reason) { checkSession(); RecipeServer.changeStatus(rid, RecipeServer.REVOKED, reason); }
		public virtual void createFeedback(long prescriberId, string rid, byte[] content) { checkSession(); RecipeServer.createFeedback(prescriberId, rid, content); }
		public virtual java.util.List listNotifications(bool readFlag) { checkSession(); return RecipeServer.listNotifications(readFlag); }
	}

	public class ExecutorIntegrationModuleV3Impl : ExecutorIntegrationModuleImpl { }

	/// <summary>The recipe server: prescriptions/&lt;RID&gt;.xml and notifications.xml in the data folder (recipe.data.folder); statuses and feedback in the state folder.</summary>
	internal static class RecipeServer
	{
		internal const string NOT_DELIVERED = "NOT_DELIVERED", DELIVERED = "DELIVERED", ARCHIVED = "ARCHIVED", REVOKED = "REVOKED";

		// Target status -> statuses it may be reached from.
		static readonly Dictionary<string, string[]> allowedFrom = new Dictionary<string, string[]>
		{
			{ DELIVERED, new[] { NOT_DELIVERED } },
			{ NOT_DELIVERED, new[] { DELIVERED } },
			{ ARCHIVED, new[] { DELIVERED } },
			{ REVOKED, new[] { NOT_DELIVERED } },
		};

		static readonly object sync = new object();

		internal static string dataFolder()
		{
			string folder = PropertyHandler.getInstance().getProperty("recipe.data.folder");
			if (string.IsNullOrEmpty(folder)) folder = "002_ExecutorTool/config/recipe";
			if (Path.IsPathRooted(folder) || Directory.Exists(folder)) return Path.GetFullPath(folder);
			for (var dir = new DirectoryInfo(AppContext.BaseDirectory); dir != null; dir = dir.Parent)
				if (Directory.Exists(Path.Combine(dir.FullName, folder))) return Path.Combine(dir.FullName, folder);
			throw new IntegrationModuleException("Recipe data folder not found: " + folder);
		}

		static XElement load(string rid)
		{
			string file = Path.Combine(dataFolder(), "prescriptions", (rid ?? "").Trim() + ".xml");
			if (string.IsNullOrWhiteSpace(rid) || rid.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 || !File.Exists(file))
				throw new IntegrationModuleException("Unknown prescription RID: " + rid);
			return XElement.Load(file);
		}

		/// <summary>Where statuses and feedback are written: ${data.dir}/recipe, else state/ in the data folder.</summary>
		static string stateFolder()
		{
			string dataDir = PropertyHandler.getInstance().getProperty("data.dir");
			return string.IsNullOrEmpty(dataDir) ? Path.Combine(dataFolder(), "state") : Path.Combine(Path.GetFullPath(dataDir), "recipe");
		}

		static string statusFile(string rid) => Path.Combine(stateFolder(), rid.Trim() + ".status");

		static string status(string rid, XElement prescription)
		{
			string file = statusFile(rid);
			return File.Exists(file) ? File.ReadAllLines(file)[0].Trim() : ((string)prescription.Attribute("status") ?? NOT_DELIVERED);
		}

		internal static GetPrescriptionForExecutorResult getPrescription(string rid)
		{
			lock (sync)
			{
				XElement prescription = load(rid);
				string current = status(rid, prescription);
				if (current != NOT_DELIVERED) throw new IntegrationModuleException("Prescription " + rid + " has status " + current + " and cannot be delivered");
				DateTime created = DateTime.Parse((string)prescription.Attribute("creationDate"), CultureInfo.InvariantCulture, DateTimeStyles.AssumeLocal);
				java.util.Calendar calendar = java.util.Calendar.getInstance();
				calendar.setTime(new java.util.Date((long)(created.ToUniversalTime() - new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)).TotalMilliseconds));
				string patient = (string)prescription.Attribute("patientId");
				string insurability = mycarenet.MyCareNetServer.insurability(new[] { null, null, null, null, PropertyHandler.getInstance().getProperty("pharmacy-holder.nihii"),
					created.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture), "F", patient, null, null, null, rid, null }, 1).getXml();
				return new GetPrescriptionForExecutorResult(calendar, (string)prescription.Attribute("prescriberId"), patient,
					Encoding.UTF8.GetBytes(prescription.Element("content").Value.Trim()), insurability, (bool?)prescription.Attribute("feedbackAllowed") ?? false);
			}
		}

		internal static void changeStatus(string rid, string target, string reason)
		{
			lock (sync)
			{
				string current = status(rid, load(rid));
				if (Array.IndexOf(allowedFrom[target], current) < 0)
					throw new IntegrationModuleException("Prescription " + rid + " has status " + current + " and cannot become " + target);
				Directory.CreateDirectory(Path.GetDirectoryName(statusFile(rid)));
				File.WriteAllLines(statusFile(rid), reason == null ? new[] { target } : new[] { target, reason });
			}
		}

		internal static void createFeedback(long prescriberId, string rid, byte[] content)
		{
			lock (sync)
			{
				XElement prescription = load(rid);
				if (!((bool?)prescription.Attribute("feedbackAllowed") ?? false)) throw new IntegrationModuleException("Prescription " + rid + " allows no feedback");
				if (long.Parse((string)prescription.Attribute("prescriberId"), CultureInfo.InvariantCulture) != prescriberId)
					throw new IntegrationModuleException(prescriberId + " is not the prescriber of prescription " + rid);
				if (content == null || content.Length == 0) throw new IntegrationModuleException("Feedback content is empty");
				string dir = Path.Combine(stateFolder(), "feedback", prescriberId.ToString(CultureInfo.InvariantCulture));
				Directory.CreateDirectory(dir);
				File.WriteAllBytes(Path.Combine(dir, rid.Trim() + "-" + DateTime.Now.ToString("yyyyMMddHHmmssfff", CultureInfo.InvariantCulture) + ".txt"), content);
			}
		}

		/// <summary>readFlag true: every kept notification; false: the unread ones only.</summary>
		internal static java.util.List listNotifications(bool readFlag)
		{
			var list = new java.util.ArrayList();
			foreach (XElement notification in XElement.Load(Path.Combine(dataFolder(), "notifications.xml")).Elements("notification"))
			{
				if (!readFlag && ((bool?)notification.Attribute("read") ?? false)) continue;
				DateTime sent = DateTime.Parse((string)notification.Attribute("sentDate"), CultureInfo.InvariantCulture, DateTimeStyles.AssumeLocal);
				list.add(new ListNotificationsItem((string)notification.Attribute("sentBy"),
					new java.util.Date((long)(sent.ToUniversalTime() - new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)).TotalMilliseconds),
					Encoding.UTF8.GetBytes(notification.Value.Trim())));
			}
			return list;
		}
	}
}

namespace be.business.connector.recipe.executor.mock
{
	/// <summary>Answers from the same recipe server without a session.</summary>
	public class ExecutorIntegrationModuleMock : ExecutorIntegrationModuleImpl
	{
		protected override void checkSession() { }
	}
}

namespace be.business.connector.recipe.executor.domain
{
	public class GetPrescriptionForExecutorResult : java.lang.Object
	{
		readonly java.util.Calendar creationDate;
		readonly string prescriberId, patientId, insurabilityResponse;
		readonly byte[] prescription;
		readonly bool feedbackAllowed;

		public GetPrescriptionForExecutorResult(java.util.Calendar creationDate, string prescriberId, string patientId, byte[] prescription, string insurabilityResponse, bool feedbackAllowed)
		{
			this.creationDate = creationDate; this.prescriberId = prescriberId; this.patientId = patientId;
			this.prescription = prescription; this.insurabilityResponse = insurabilityResponse; this.feedbackAllowed = feedbackAllowed;
		}

		public virtual java.util.Calendar getCreationDate() => creationDate;
		public virtual string getPrescriberId() => prescriberId;
		public virtual string getPatientId() => patientId;
		public virtual byte[] getPrescription() => prescription;
		public virtual string getInsurabilityResponse() => insurabilityResponse;
		public virtual bool isFeedbackAllowed() => feedbackAllowed;
	}

	public class ListNotificationsItem : java.lang.Object
	{
		readonly string sentBy;
		readonly java.util.Date sentDate;
		readonly byte[] content;

		public ListNotificationsItem(string sentBy, java.util.Date sentDate, byte[] content) { this.sentBy = sentBy; this.sentDate = sentDate; this.content = content; }

		public virtual string getSentBy() => sentBy;
		public virtual java.util.Date getSentDate() => sentDate;
		public virtual byte[] getContent() => content;
	}
}
