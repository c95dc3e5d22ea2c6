using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.Serialization;

namespace EltaVex.Generics.StateMachines
{
	/// <summary>
	/// Contains a collection of potential state transitions for a specific state
	/// </summary>
	/// <typeparam name="stateType">State Type</typeparam>
	/// <typeparam name="actionType">Action Type</typeparam>
	/// <typeparam name="dataType">Data Type</typeparam>
	[DataContract]
	public class State<stateType, actionType, dataType>
	{
		/// <summary>
		/// State being defined
		/// </summary>
		[DataMember]
		public virtual stateType StateName { get; protected set; }

		/// <summary>
		/// Generate exceptions if invalid actions are passed to state machine
		/// </summary>
		[DataMember]
		public bool InvalidActionsGenerateExceptions { get; set; }

		/// <summary>
		/// Collection of valid transitions
		/// </summary>
		[DataMember]
		protected Dictionary<actionType, List<StateTransition<stateType, dataType>>> transitions = new Dictionary<actionType, List<StateTransition<stateType, dataType>>>();

		#region Constructors
		public State(stateType state)
		{
			this.StateName = state;
			// Defaults to throwing, matching StateTransitionTable's default.
			InvalidActionsGenerateExceptions = true;
		}

		public State(stateType state, bool invalidActionsGenerateExceptions)
		{
			this.StateName = state;
			InvalidActionsGenerateExceptions = invalidActionsGenerateExceptions;
		}
		#endregion

		#region Indexers
		/// <summary>
		/// Return the collection of potential transitions for a given action
		/// </summary>
		/// <param name="action">Action to perform</param>
		/// <returns>Collection of valid state transitions that use the given action</returns>
		public IEnumerable<StateTransition<stateType, dataType>> this[actionType action]
		{
			get
			{
				// Unlike GetFirstValidTransition, this throws for an action with no registered
				// transitions.
				if (!transitions.ContainsKey(action))
					throw new ArgumentOutOfRangeException("action");
				return this.transitions[action];
			}
		}
		#endregion

		#region Public Methods
		/// <summary>
		/// Add a state tranisition to this state
		/// </summary>
		/// <param name="action">Action to be performed</param>
		/// <param name="transition">State transition</param>
		public void AddTransition(actionType action, StateTransition<stateType, dataType> transition)
		{
			if (!transitions.ContainsKey(action))
				transitions.Add(action, new List<StateTransition<stateType,dataType>>());
			// Order of addition is the order of evaluation, since the first transition whose check
			// passes is used.
			transitions[action].Add(transition);
		}

		/// <summary>
		/// Add a collection of state transitions to this state
		/// </summary>
		/// <param name="action">Action to be performed</param>
		/// <param name="transitionCollection">State transitions to be added</param>
		public void AddTransitions(actionType action, IEnumerable<StateTransition<stateType, dataType>> transitionCollection)
		{
			if (!transitions.ContainsKey(action))
				transitions.Add(action, new List<StateTransition<stateType, dataType>>());
			transitions[action].AddRange(transitionCollection);
		}

		/// <summary>
		/// Clears all transitions from this state
		/// </summary>
		public void Clear()
		{
			// Replaces the dictionary rather than emptying it, so lists handed out earlier by the
			// indexer keep their old contents.
			transitions = new Dictionary<actionType, List<StateTransition<stateType, dataType>>>();
		}

		/// <summary>
		/// Clears all transitions for a given action from this state
		/// </summary>
		/// <param name="action">Action to clear</param>
		public void Clear(actionType action)
		{
			if (transitions.ContainsKey(action))
				transitions[action] = new List<StateTransition<stateType,dataType>>();
		}

		/// <summary>
		/// Runs the first valid state transition for a given action and data
		/// </summary>
		/// <param name="action">Action to perform</param>
		/// <param name="data">Data object on which to perform the action</param>
		/// <returns>State of the program after transition.  The default state value if the action fails and no exception is generated</returns>
		public virtual stateType PerformTransition(actionType action, ref dataType data)
		{
			// Only the first passing transition is used; later ones for the same action are never
			// tried even if this one's transform fails.
			StateTransition<stateType, dataType> transition = GetFirstValidTransition(action, data);
			if (transition != null)
			{
				if (transition.DataTransform != null)
					transition.DataTransform(data);
				return transition.EndState;
			}
			else if (InvalidActionsGenerateExceptions)
				throw new InvalidActionException(action.ToString());
			else
				return default(stateType);
		}

		/// <summary>
		/// Tests to see if a given data object can traverse a given transition
		/// </summary>
		/// <param name="action">Action to apply</param>
		/// <param name="data">Data object</param>
		/// <returns>True if there is at least one valid transition.  False otherwise.</returns>
		public virtual bool CanPerformTransition(actionType action, dataType data)
		{
			return (GetFirstValidTransition(action, data) != null);
		}
		#endregion

		#region Protected Methods
		/// <summary>
		/// Retrieves the next valid state transition for a data object
		/// </summary>
		/// <param name="action">Action to perform</param>
		/// <param name="data">Data object to act upon</param>
		/// <returns>First valid transition.  Null if none are valid.</returns>
		protected StateTransition<stateType, dataType> GetFirstValidTransition(actionType action, dataType data)
		{
			// An action with no entry yields null, which callers treat as an invalid action.
			if (transitions.ContainsKey(action))
				foreach (StateTransition<stateType, dataType> transition in this.transitions[action])
					if (transition.CanPerformTransition(data))
						return transition;
			return null;
		}
		#endregion
	}
}
