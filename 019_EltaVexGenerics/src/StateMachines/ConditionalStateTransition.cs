using System;
using System.Runtime.Serialization;

namespace EltaVex.Generics.StateMachines
{
	/// <summary>
	/// State Transition class including a condition method
	/// </summary>
	[DataContract]
	public class ConditionalStateTransition<stateType, dataType> : StateTransition<stateType, dataType>
	{
		/// <summary>
		/// Condition method to execute to test a data object for the valid state transition
		/// </summary>
		[DataMember]
		public virtual Predicate<dataType> Condition { get; protected set; }

		#region Constructors
		/// <summary>
		/// Standard transition with no data transform
		/// </summary>
		/// <param name="endState">End state to reach if this transition is valid</param>
		/// <param name="condition">The function to run to test for valid state transition</param>
		public ConditionalStateTransition(stateType endState, Predicate<dataType> condition)
			: base(endState)
		{
			if (condition == null)
				throw new ArgumentNullException("condition");
			this.Condition = condition;
		}

		/// <summary>
		/// Standard transition with a data transform
		/// </summary>
		/// <param name="endState">End state to reach if this transition is valid</param>
		/// <param name="transform">Method to perform on the data object if this transition is valid</param>
		/// <param name="condition">The function to run to test for valid state transition</param>
		public ConditionalStateTransition(stateType endState, Action<dataType> transform, Predicate<dataType> condition)
			: base(endState, transform)
		{
			if (condition == null)
				throw new ArgumentNullException("condition");
			this.Condition = condition;
		}
		#endregion

		public override bool CanPerformTransition(dataType data)
		{
			// The condition, not the base's always-true rule, decides whether this transition is
			// chosen.
			return Condition(data);
		}
	}
}
