/*
 * Represents an appointment on the Exchange side, using EWS types for sensitivity and the message
 * body. Privacy is stored only as Sensitivity, which keeps Normal or Private and turns any other
 * value into Normal. Zusatzinfo lives in a plain-text MessageBody that never holds null text. The
 * reminder getter reports negative values as 0.
 */
using System;
using Microsoft.Exchange.WebServices.Data;

namespace braleNex.Models
{
    public class ExchangeTermin : Termin
    {
        #region "private Felder"

        private Sensitivity _sensitivity;

        private int _reminderMinutesBeforeStart;

        /// <summary>
        /// Backs Zusatzinfo and is first created when the base constructor assigns an empty
        /// Zusatzinfo through the override, so the getter does not meet a null body.
        /// </summary>
        private MessageBody _body;

        #endregion

        public Guid ExtendedId { get; set; }

        public string ItemId { get; set; }

        public override bool IsPrivate
        {
            // Derived entirely from Sensitivity, so setting false writes Normal.
            get { return Sensitivity == Sensitivity.Private; }
            set { Sensitivity = value ? Sensitivity.Private : Sensitivity.Normal; }
        }   

        public Sensitivity Sensitivity
        {
            get
            {
                return _sensitivity;
            }
            set
            {
                _sensitivity = (value == Sensitivity.Normal || value == Sensitivity.Private) ? value : Sensitivity.Normal;
            }
        }
        
        /// <summary>
        /// Eigenschaft, die die Erinnerung in Minuten an dei Exchange Termin enthält
        /// </summary>
        public override int ReminderMinutesBeforeStart
        {
            get
            {
                // The base default of -1 reads as 0 here, while the raw value stays stored.
                return _reminderMinutesBeforeStart < 0 ? 0 : _reminderMinutesBeforeStart;
            }
            set 
            {
                _reminderMinutesBeforeStart = value;
            }
        }

        /// <summary>
        /// Zusatzinfos für den Termin
        /// </summary>
        public override string Zusatzinfo
        {
            get
            {
                return _body.Text;
            }
            set
            {
                if(value != null)
                {
                    _body = new MessageBody(BodyType.Text, value);
                }
                else
                {
                    _body = new MessageBody(BodyType.Text, "");
                }
            }
        }

        public Role Role { get; set; }

        #region "Konstruktoren"

        public ExchangeTermin() : base()
        {
            ExtendedId = new Guid();
            ItemId = "";
            _sensitivity = Sensitivity.Normal;
            _reminderMinutesBeforeStart = 0;
            Role = Role.NotRelevant;
        }

        #endregion
    }
}
