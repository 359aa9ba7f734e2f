/*
 * Event handler types for the registration service's asynchronous calls; Registration declares one
 * event of each type, named after the operation it completes, such as ActivateRegCompleted. Each
 * handler takes the sender and an arguments type named for that same operation, so each pairing is
 * fixed by name across both files.
 */
namespace ElviNia.ClientActivation.RegService
{
	public delegate void CreateRegistrationKeyCompletedEventHandler(object sender, CreateRegistrationKeyCompletedEventArgs e);
	/// <summary>
	/// Differs from the handler above only in its arguments type, matching the extra expDate
	/// parameter of that operation.
	/// </summary>
	public delegate void CreateExpiringRegistrationKeyCompletedEventHandler(object sender, CreateExpiringRegistrationKeyCompletedEventArgs e);
	public delegate void CreateRegistrationCompletedEventHandler(object sender, CreateRegistrationCompletedEventArgs e);
	public delegate void CreateEvaluationCompletedEventHandler(object sender, CreateEvaluationCompletedEventArgs e);
	public delegate void SendRegistrationConfirmationCompletedEventHandler(object sender, SendRegistrationConfirmationCompletedEventArgs e);
	public delegate void GetEvalRegKeyCompletedEventHandler(object sender, GetEvalRegKeyCompletedEventArgs e);
	public delegate void GetClientCompletedEventHandler(object sender, GetClientCompletedEventArgs e);
	public delegate void CreateClientCompletedEventHandler(object sender, CreateClientCompletedEventArgs e);
	public delegate void GetRegistrationsForResellerCompletedEventHandler(object sender, GetRegistrationsForResellerCompletedEventArgs e);
	public delegate void GetSimilarRegsCompletedEventHandler(object sender, GetSimilarRegsCompletedEventArgs e);
	/// <summary>
	/// GetResllers keeps the spelling used in the service's SOAP action; renaming it must also
	/// rename the event and arguments type in Registration.
	/// </summary>
	public delegate void GetResllersCompletedEventHandler(object sender, GetResllersCompletedEventArgs e);
	public delegate void SearchRegistrationKeysCompletedEventHandler(object sender, SearchRegistrationKeysCompletedEventArgs e);
	public delegate void DeactivateRegCompletedEventHandler(object sender, DeactivateRegCompletedEventArgs e);
	public delegate void ActivateRegCompletedEventHandler(object sender, ActivateRegCompletedEventArgs e);
}
