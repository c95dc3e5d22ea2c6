using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.Serialization;

namespace EltaVex.Generics.StateMachines
{
	/// <summary>
	/// Contains a collection of starting states and allowable actions and the resulting transitions
	/// </summary>
	/// <typeparam name="stateType">Type of object to represent a state</typeparam>
	/// <typeparam name="actionType">Type of object to represent an action that can be taken on a data object</typeparam>
	/// <typeparam name="dataType">Type of object to represent the payload for a data transfer</typeparam>
	[DataContract]
	public class StateTransitionTable<stateType, actionType, dataType>
	{
		/// <summary>
		/// Maps a data object to its current state for the overloads that take no explicit state.
		/// </summary>
		public delegate stateType GetStateDelegate(dataType sourceObject);

		/// <summary>
		/// Function pointer to method that returns state from data object
		/// </summary>
		[DataMember]
		protected GetStateDelegate GetState = null;

		/// <summary>
		/// Generate exceptions when an invalid state or action is passed in
		/// </summary>
		[DataMember]
		public bool InvalidActionsGenerateExceptions { get; set; }

		/// <summary>
		/// Collection of states
		/// </summary>
		[DataMember]
		protected Dictionary<stateType, State<stateType, actionType, dataType>> states = new Dictionary<stateType, State<stateType,actionType,dataType>>();

		#region Constructors
		public StateTransitionTable()
		{
			InvalidActionsGenerateExceptions = true;
		}

		public StateTransitionTable(GetStateDelegate getStateDelegate)
		{
			InvalidActionsGenerateExceptions = true;
			this.GetState = getStateDelegate;
		}
		#endregion

		#region Indexers
		/// <summary>
		/// Return the state object for the given state value
		/// </summary>
		/// <param name="state">Value of object representing a state</param>
		/// <returns>the state in the collection</returns>
		public State<stateType, actionType, dataType> this[stateType state]
		{
			get
			{
				if (!states.ContainsKey(state))
					throw new ArgumentOutOfRangeException("state");
				return this.states[state];
			}
		}

		/// <summary>
		/// Return the state object for the given state value
		/// </summary>
		/// <param name="data">Data object</param>
		/// <returns>the state in the collection if the method GetState is set</returns>
		public State<stateType, actionType, dataType> this[dataType data]
		{
			get
			{
				if (this.GetState == null)
					throw new InvalidOperationException("Unable to determine current state (no GetState delegate)");

				return this[GetState(data)];
			}
		}
		#endregion

		#region Public Methods
		/// <summary>
		/// Clears out the collection of states
		/// </summary>
		public void Clear()
		{
			this.states = new Dictionary<stateType, State<stateType,actionType,dataType>>();
		}

		/// <summary>
		/// Add a state to the transition table, overwriting the previous state if one is defined
		/// </summary>
		/// <param name="state">State</param>
		/// <returns>Boolean representing the success of the operation</returns>
		public bool Add(State<stateType, actionType, dataType> state)
		{
			return Add(state, true);
		}

		/// <summary>
		/// Add a state to the transition table, optionally overwriting the previous state if one is defined
		/// </summary>
		/// <param name="state">State</param>
		/// <param name="overwriteExisting">Overwrite the state if one already exists in the transition table</param>
		/// <returns>Boolean representing the success of the operation</returns>
		public bool Add(State<stateType, actionType, dataType> state, bool overwriteExisting)
		{
			// Keyed by StateName; a null state argument throws NullReferenceException here.
			if (!overwriteExisting && this.states.ContainsKey(state.StateName))
				return false;

			this.states[state.StateName] = state;
			return true;
		}

		/// <summary>
		/// Returns a collection of valid states
		/// </summary>
		/// <returns>Collection of valid state values</returns>
		public IEnumerable<stateType> GetKnownStates()
		{
			// Copied to a list so later Add or Clear calls do not change what the caller holds.
			return this.states.Keys.ToList<stateType>();
		}

		/// <summary>
		/// Test to see if the action is allowed based on the current state
		/// </summary>
		/// <param name="action">Action to perform</param>
		/// <param name="data">Data object that needs to change</param>
		/// <returns>True if there is a valid transistion.  False otherwise.</returns>
		public bool IsValidTransition(actionType action, dataType data)
		{
			if (GetState == null)
				throw new InvalidOperationException("Unable to determine current state (no GetState delegate)");
			return IsValidTransition(GetState(data), action, data);
		}

		/// <summary>
		/// Test to see if the action is allowed based on the specified state
		/// </summary>
		/// <param name="state">Current state</param>
		/// <param name="action">Action to perform</param>
		/// <param name="data">Data object that needs to change</param>
		/// <returns>True if there is a valid transition.  False otherwise.</returns>
		public bool IsValidTransition(stateType state, actionType action, dataType data)
		{
			// An unknown state gives false instead of throwing, unlike PerformAction.
			return states.ContainsKey(state) && this.states[state].CanPerformTransition(action, data);
		}

		/// <summary>
		/// Test the given action against the data object's detected state
		/// </summary>
		/// <param name="action">Action to be performed</param>
		/// <param name="data">Data object for processing</param>
		/// <returns>New state of the data object</returns>
		public stateType PerformAction(actionType action, ref dataType data)
		{
			if (GetState == null)
				throw new InvalidOperationException("Unable to determine current state (no GetState delegate)");
			// The state is read before the action runs, so a transform that changes the state
			// field does not affect which transition is chosen.
			return PerformAction(GetState(data), action, ref data);
		}

		/// <summary>
		/// Test the given action against the specified state
		/// </summary>
		/// <param name="state">Current state of the data object</param>
		/// <param name="action">Action to be performed</param>
		/// <param name="data">Data object for processing</param>
		/// <returns>New state of the data object</returns>
		public stateType PerformAction(stateType state, actionType action, ref dataType data)
		{
			// An unknown state is handled by this table's flag, but an unknown action in a known
			// state follows that State's own flag.
			if (states.ContainsKey(state))
				return states[state].PerformTransition(action, ref data);
			else if (InvalidActionsGenerateExceptions)
				throw new InvalidActionException(action.ToString());
			else
				return default(stateType);
		}
		#endregion
	}
}
