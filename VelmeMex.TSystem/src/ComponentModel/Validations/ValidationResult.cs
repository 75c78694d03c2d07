/*
 * Holds the outcome of one named validation check: a status, message, description, extra notes, a
 * navigation key and an optional double-click action. Results are built by constructors that
 * evaluate a pass condition, by the static Warn, Fail and FailWhenZero factories, or fluently. In
 * the fluent path FailWhen or WarnWhen sets the status first, and the With...Message methods that
 * follow only apply when the status matches. Display helpers format a result as a tab-separated
 * row, a name-and-message line, a debug string or an image name.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using VelmeMex.TSystem.ComponentModel.Attributes;

namespace VelmeMex.TSystem.ComponentModel.Validations
{
	public class ValidationResult
	{
		public string Key { get; set; }
		/// <param name="key">Το key χρειάζεται για να μπορέσει να γίνει η πλοήγηση στο ακριβές σημείο στο project</param>
		public ValidationResult (string name, ValidationResultStatus status, string message = "", string description = "", string key = "", string extraInfo="")
		{
			_name = name;
			_status = status;
			_message = message;
			_description = description;
			_extraInfo = extraInfo;
			Key = key;
		}
		public ValidationResult (string name, ValidationResultStatus status, string message="")
		{
			_name = name;
			_status = status;
			_message = message;
		}
		/// <summary>
		/// Creates a ValidationResult object
		/// </summary>
		/// <param name="doubleClickAction">The action function to be called when the Validation result is double clicked Nav.goTo</param>
		public ValidationResult(string name, string description, Func<bool> passCondition, string passMessage, string failMessage, string extraInfo="", Action<object> doubleClickAction = null)
		{
			_name = name;
			_description = description;
			// passCondition is evaluated once here. True maps to PassWithoutNotification and false
			// to Fail, and only the matching message is kept.
			if (passCondition())
			{
				_message = passMessage;
				_status = ValidationResultStatus.PassWithoutNotification;
			}
			else
			{
				_message = failMessage;
				_status = ValidationResultStatus.Fail;
			}
			_extraInfo = extraInfo;
			DoubleClickAction = doubleClickAction;
		}
		public ValidationResult (string name)
		{
			_name = name;
		}
		public ValidationResult (string name, string message)
		{
			_name = name;
			_message = message;
		}
		public ValidationResult(ValidationResultStatus status)
		{
			_status = status;
		}
		public Action<object> DoubleClickAction;
		public static ValidationResult Warn(string key, string name, Func<bool> warnWhen, string warnMessage, string warnDescription, Action<object> navigate = null)
		{
			// warnWhen is invoked three times, so it must give the same answer on each call. When
			// it is false the result passes silently with an empty message and description.
			ValidationResultStatus status = ValidationResultStatus.PassWithoutNotification;
			if (warnWhen())
				status = ValidationResultStatus.Warning;
			string message = warnWhen() ? warnMessage : string.Empty;
			string description = warnWhen() ? warnDescription : string.Empty;
			return new ValidationResult(name, status, message) { Key = key, Description = description, DoubleClickAction = navigate };
		}
		public static ValidationResult Fail(string key, string name, Func<bool> failWhen, string failMessage, string failDescription, Action<object>navigate = null)
		{
			// Same shape as Warn with Fail as the raised status; failWhen is also evaluated three
			// times.
			ValidationResultStatus vrstatus = failWhen() ? ValidationResultStatus.Fail : ValidationResultStatus.PassWithoutNotification;
			string message = failWhen() ? failMessage : string.Empty;
			string description = failWhen() ? failDescription : string.Empty;
			return new ValidationResult(name, vrstatus, message) { Key = key, Description = description, DoubleClickAction = navigate };
		}
		/// <param name="failFunc">Provide a lambda function that returns true if the condition has failed</param>
		public ValidationResult FailWhen(Func<bool>failFunc)
		{
			// Status is reset before the check, so calling FailWhen after WarnWhen discards an
			// earlier warning.
			_status = ValidationResultStatus.PassWithoutNotification;
			if (failFunc())
				_status = ValidationResultStatus.Fail;
			return this;
		}
		public ValidationResult WarnWhen(Func<bool> warnFunc)
		{
			_status = ValidationResultStatus.PassWithoutNotification;
			if (warnFunc())
				_status = ValidationResultStatus.Warning;
			return this;
		}
		public ValidationResult WithFailMessage(string errMessage)
		{
			// Takes effect only when the status is already Fail, so it must follow FailWhen in a
			// chain. For example, FailWhen(() => false).WithFailMessage("x") leaves the message
			// unchanged.
			if (_status == ValidationResultStatus.Fail)
				_message = errMessage;
			return this;
		}
		public ValidationResult WithWarnMessage(string errMessage)
		{
			if (_status == ValidationResultStatus.Warning)
				_message = errMessage;
			return this;
		}
		public ValidationResult WithPassMessage(string errMessage)
		{
			if (StatusOk)
				_message = errMessage;
			return this;
		}
		public ValidationResult NotifyOnPass()
		{
			// Throws while the status is still Undefined. Only a silent pass is upgraded, so Fail
			// and Warning are left as they are.
			if (this._status == ValidationResultStatus.Undefined)
				throw new Exception("The call of this function must be chained after the status has been set");
			if (_status == ValidationResultStatus.PassWithoutNotification)
				_status = ValidationResultStatus.PassWithNotification;
			return this;
		}
		public bool StatusOk
		{
			get
			{
				// True for either pass status; any other status counts as not OK.
				return new ValidationResultStatus[]{
            ValidationResultStatus.PassWithoutNotification,
            ValidationResultStatus.PassWithNotification}.Contains(this.Status);
			}
		}
		private string _name;
		public string Name
		{
			get
			{
				return this._name;
			}
		}
		private ValidationResultStatus _status;
		public ValidationResultStatus Status
		{
			get
			{
				return _status;
			}
		}
		private string _message;
		public string Message
		{
			get
			{
				return _message;
			}
		}
		private string _description;
		public string Description
		{
			get
			{
				return _description;
			}
			set
			{
				_description = value;
			}
		}
		private string _extraInfo;
		public string Notes
		{
			get
			{
				// Extra info is appended in parentheses only when it has visible characters, e.g.
				// description "Length" with extra "mm" gives "Length (mm)".
				if (!string.IsNullOrWhiteSpace(_extraInfo))
					return _description + " (" + _extraInfo + ")";
				else
					return _description;
			}
		}

		public string FullDescription
		{
			get
			{
				return this.Name + ": " + this.Message;
			}
		}
		public static ValidationResult Validation (string name)
		{
			return new ValidationResult(name);
		}
		public override string ToString()
		{
			return _status.ToString();
		}
		public string ToRow(string nr)
		{
			// The last column holds Notes rather than the bare description, so any extra info is
			// included in the row.
			return string.Join("\t", new string[] { nr, this.Name, this.Status.ToString(), this.Message, this.Notes });
		}
		public static ValidationResult FailWhenZero(string rootName, object owner, string propertyName, Action<object> doubleClickAction = null, string key = "")
		{
			// Reads the named property by reflection. Only int and double values are read, so a
			// property of any other type keeps value 0 and is reported as a failure.
			var prop = owner.GetType().GetProperty(propertyName);
			string name = NameAttribute.GetName(prop);
			double value = 0;
			if (prop.PropertyType == typeof(int))
            {
				var intValue = (int)prop.GetValue(owner, null);
				value = intValue;
            }
			if (prop.PropertyType == typeof(double))
			{
				var doubleValue = (double)prop.GetValue(owner, null);
				value = doubleValue;
			}
			// Returns null rather than a passing result when the value differs from zero by more
			// than 0.00001, so callers must treat null as a pass. A value of 0.000001 still fails.
			if (Math.Abs(value) > 0.00001)
				return null;
			return new ValidationResult(rootName + " -> " + name, ValidationResultStatus.Fail, "Πρέπει να είναι > 0") { DoubleClickAction = doubleClickAction, Key = key} ;
		}
		public static string GetIcon(ValidationResultStatus status) => TSystem.ComponentModel.Attributes.IconAttribute.GetIcon(status);

		/// <summary>
		/// A new dictionary is built on every access, and both pass statuses share the same image.
		/// </summary>
		public static Dictionary<ValidationResultStatus, string> StatusTableImages => new Dictionary<ValidationResultStatus, string>
		{
			{ ValidationResultStatus.Fail, "table_error_32" },
			{ ValidationResultStatus.Warning, "table_exclamation_32" },
			{ ValidationResultStatus.PassWithNotification, "table_ok_32" },
			{ ValidationResultStatus.PassWithoutNotification, "table_ok_32" },
			{ ValidationResultStatus.Undefined, "table_32" }
		};
		public string DebugString
        {
			get
            {
				var strings = new string[] { Status.ToString(), _name, _message, _description, _extraInfo };
				// Blank or whitespace-only fields are dropped, so no empty segments appear between
				// the commas.
				return string.Join(", ", strings.Where(i => !string.IsNullOrWhiteSpace(i)));
            }
        }
	}
}
