using System;
using System.Runtime.Serialization;

namespace EltaVex.Generics.StateMachines
{
	/// <summary>
	/// Stores data and flags for a potential state transition
	/// </summary>
	[DataContract]
	public class StateTransition<stateType, dataType>
	{
		/// <summary>
		/// State to end up in if this transition is valid
		/// </summary>
		[DataMember]
		public virtual stateType EndState { get; protected set; }

		/// <summary>
		/// Delegate to modify a data object if the transition is valid
		/// </summary>
		[DataMember]
		public virtual Action<dataType> DataTransform { get; protected set; }

		#region Constructors
		/// <summary>
		/// Basic transition - no data logic/validation
		/// Transition always runs to the end state
		/// </summary>
		/// <param name="endState">End state to reach if this transition succeeds</param>
		public StateTransition(stateType endState)
		{
			// For a value type this comparison is always false, so only reference-type states are
			// checked.
			if (endState == null)
				throw new ArgumentNullException("endState");
			this.EndState = endState;
			// A null transform tells State.PerformTransition to skip the data step.
			this.DataTransform = null;
		}

		/// <summary>
		/// Transition with data transform
		/// Transition always runs to the end state
		/// </summary>
		/// <param name="endState">End state to reach if this transition succeeds</param>
		/// <param name="transform">Method to execute on the data object if this transition succeeds</param>
		public StateTransition(stateType endState, Action<dataType> transform)
		{
			if (endState == null)
				throw new ArgumentNullException("endState");
			this.EndState = endState;
			this.DataTransform = transform;
		}
		#endregion

		#region Public Methods
		/// <summary>
		/// Check if this transition is applicable to the file
		/// </summary>
		/// <remarks>
		/// No context is passed in, making it difficult to use with other properties
		/// Override this method in any inheriting classes to make other properties
		/// of this class available to the method
		/// </remarks>
		/// <param name="data">Data object being tested</param>
		/// <returns>True always for this base class.  False otherwise.</returns>
		public virtual bool CanPerformTransition(dataType data)
		{
			// Without an override, the first transition added for an action always wins, so any
			// later ones for that action never run.
			return true;
		}
		#endregion
	}
}
