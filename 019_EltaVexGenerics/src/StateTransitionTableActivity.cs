using System;
using EltaVex.Generics.StateMachines;
using System.Activities;

namespace EltaVex.Generics
{
	/// <summary>
	/// Provides a generic interface for a WWF Activity to interact with a State Transition Table
	/// </summary>
	/// <typeparam name="stateType">Type representing a state</typeparam>
	/// <typeparam name="actionType">Type representing an action that an object can perform</typeparam>
	/// <typeparam name="dataType">Type representing a data object that could have an action performed upon it</typeparam>
	public abstract class StateTransitionTableActivity<stateType, actionType, dataType> : CodeActivity
	{
		/// <summary>
		/// Workflow-settable state transition table
		/// </summary>
		protected static StateTransitionTable<stateType, actionType, dataType> STT = null;

		/// <summary>
		/// Action to perform
		/// </summary>
		public InArgument<actionType> Action { get; set; }

		/// <summary>
		/// Data object that may be transformed by the state transition
		/// </summary>
		public InOutArgument<dataType> Payload { get; set; }

		/// <summary>
		/// State value resulting from the transition
		/// </summary>
		public OutArgument<stateType> NewState { get; set; }

		/// <summary>
		/// Base activity execution method
		/// </summary>
		/// <param name="context">WWF activity context</param>
		protected override void Execute(CodeActivityContext context)
		{
			actionType action = Action.Get(context);
			dataType data = Payload.Get(context);
			// STT is static, so every activity of this closed generic type shares one table; it
			// must be set before Execute runs or this line throws NullReferenceException.
			stateType newState = STT.PerformAction(action, ref data);

			NewState.Set(context, newState);
			// Written back because PerformAction takes the data by ref and a transform may replace
			// or change it.
			Payload.Set(context, data);
		}
	}
}
