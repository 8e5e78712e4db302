namespace Calranex.UnityConnection.DistributionListBuilder
{
	/// <summary>
	/// A combo box item for a server object: its name, numeric id (-1 when it has none) and object id
	/// </summary>
	public class ConnectionObject
	{
		public ConnectionObject(string pName, int pNumericId, string pObjectId)
		{
			Name = pName;
			NumericId = pNumericId;
			ObjectId = pObjectId;
		}

		public string Name { get; private set; }

		public int NumericId { get; private set; }

		public string ObjectId { get; private set; }

		public override string ToString()
		{
			return NumericId < 0 ? Name : NumericId + " - " + Name;
		}
	}
}
