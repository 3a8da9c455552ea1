/*
 * Represents an appointment on the ALVEDOR side, built either empty or from an EWS Appointment and
 * its User. The appointment constructor copies times, subject, privacy and reminder settings, and
 * keeps only the body text before Init.BodyDelimiter. A numeric _id backs the string Id and logs
 * failed conversions. EditDate and EditUser fall back to the creation values while no real edit
 * date is set. The reminder is stored as an absolute ReminderDateTime, and the minutes before
 * start are recomputed from it against Beginn.
 */
using Microsoft.Exchange.WebServices.Data;
using System;
using System.CodeDom;
using static braleNex.Logging;

using Sensitivity = Microsoft.Exchange.WebServices.Data.Sensitivity;

namespace braleNex.Models
{
    public class AlvedorTermin : Termin
    {
        /// <summary>
        /// Raw edit date; any value before 2 Jan 1900 counts as unset for both EditDate and
        /// EditUser.
        /// </summary>
        private DateTime _editDate;

        #region "Konstruktoren"

        /// <summary>
        /// Chains to the parameterless constructor first, so _id and the dates are reset before the
        /// appointment values are copied over them.
        /// </summary>
        public AlvedorTermin(Appointment appointment, User user) : this()
        {
            User = user;
            Beginn = appointment.Start;
            Ende = appointment.End;
            Betreff = appointment.Subject;
            if(appointment.Body.Text != null)
            {
                // Keeps only the text before the delimiter, so a delimiter at index 0 leaves
                // Zusatzinfo empty; the comparison is culture-sensitive.
                int trennstelle = appointment.Body.Text.IndexOf(Init.BodyDelimiter, StringComparison.CurrentCulture);
                if(trennstelle > -1)
                {
                    Zusatzinfo = appointment.Body.Text.Substring(0, trennstelle);
                }
                else
                {
                    Zusatzinfo = appointment.Body.Text;
                }
            }
            else
            {
                // A null body text yields an empty Zusatzinfo rather than null.
                Zusatzinfo = "";
            }

            // Every sensitivity other than Private maps to false.
            IsPrivate = appointment.Sensitivity == Sensitivity.Private;
            IsReminderSet = appointment.IsReminderSet;
            // Must run after Beginn is set, because the setter stores ReminderDateTime as Beginn
            // minus the minutes; for example, Beginn 10:00 and 15 give 09:45.
            ReminderMinutesBeforeStart = appointment.ReminderMinutesBeforeStart;

        }

        public AlvedorTermin() : base()
        {
            // The value -1 marks an appointment without an ALVEDOR id yet, so Id then reads "-1"
            // instead of the base constructor's "0".
            _id = -1;
            EditDate = new DateTime();
            // The base constructor's ReminderMinutesBeforeStart = -1 went through the override and
            // set the reminder one minute after the default Beginn; this resets it to the default
            // date.
            ReminderDateTime = new DateTime();
        }

        #endregion


        #region "Properties"

        public int _id { get; set; }

        /// <summary>
        /// The string form is the decimal text of _id. The setter parses with Convert.ToInt32, so
        /// null gives 0. Format and overflow errors are logged and rethrown, and any other
        /// exception is only logged, leaving _id unchanged.
        /// </summary>
        public override string Id
        {
            get
            {
                return this._id.ToString();
            }
            set
            {
                try
                {
                    _id = Convert.ToInt32(value);
                }
                catch (FormatException fe)
                {
                    AlvedorLogger.Error("Format der ALVEDOR Termin ID hat falsches Format: " + value + Environment.NewLine + fe.Message);
                    throw fe;
                }
                catch (OverflowException oe)
                {
                    AlvedorLogger.Error("Overflow Exception beim Konvertieren der ALVEDOR Termin ID in Integer: " + value + Environment.NewLine + oe.Message);
                    throw oe;
                }
                catch (Exception e)
                {
                    AlvedorLogger.Error("Fehler beim Konvertieren der TerminID " + value + " in Integer" + Environment.NewLine + e.Message);
                }
            }
        }

        public string Adresskuerzel { get; set; }

        public string Vorgangsnummer { get; set; }

        public bool IsIntern { get; set; }

        public string WartungsAuftragsnummer { get; set; }

        public override DateTime EditDate
        {
            get
            {
                // While the stored date is before 2 Jan 1900, such as the default set in the
                // constructor, CreateDate is reported instead.
                return _editDate < new DateTime(1900, 1, 2) ? CreateDate : _editDate;
            }
            set
            {
                _editDate = value;
            }
        }

        public override string EditUser
        {
            get
            {
                var minEditDate1900 = new DateTime(1900, 1, 2);

                // Without an edit date the creator stands in as last editor.
                return _editDate < minEditDate1900 ? CreateUser : base.EditUser;
            }
            set
            {
                base.EditUser = value;
            }
        }

        /// <summary>
        /// Absolute reminder time; ReminderMinutesBeforeStart both derives from it and writes to
        /// it.
        /// </summary>
        public DateTime ReminderDateTime { get; set; }

        public override int ReminderMinutesBeforeStart
        {
            get
            {
                TimeSpan ts = new TimeSpan(0, 0, 0, 0);
                // Only reminder times after 1 Jan 2000 count; earlier ones, including the default,
                // give 0 minutes.
                if(ReminderDateTime > new DateTime(2000, 1, 1))
                {
                    ts = this.Beginn - ReminderDateTime;
                }

                // Rounds to whole minutes and clamps negatives to 0. For example, Beginn 10:00
                // with a reminder at 09:45 gives 15, while a reminder after the start gives 0.
                int numberOfMinutes = Convert.ToInt32(ts.TotalMinutes);
                return numberOfMinutes > 0 ? numberOfMinutes : 0;
            }
            set
            {
                // Uses the current Beginn, so changing Beginn afterwards does not move
                // ReminderDateTime.
                ReminderDateTime = this.Beginn.AddMinutes((-value));
            }
        }

        #endregion
    }
}
