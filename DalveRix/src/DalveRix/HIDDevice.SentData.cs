namespace DalveRix
{
	public partial class HIDDevice
	{
        /// <summary>
		/// This event is raised when data is/should be sent.
        /// </summary>
        public event SentDataHandler SentData;

        /// <summary>
		/// This function raises the event and contains the data to be sent.
        /// </summary>
		public virtual void OnSentData(object sender, byte[] Data)
        {
            if (SentData != null)	// If SentData is null, no one is listening
            {
                // Invokes the delegates.
                SentData(this, Data);
            }
        }
	}
}
