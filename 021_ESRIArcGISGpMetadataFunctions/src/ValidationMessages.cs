using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.MetadataTranslator.Schema;

namespace ESRI.ArcGIS.GpMetadataFunctions
{
  /// <summary>
  /// This decorator forwards every validation failure to the wrapped collector and also reports it
  /// as a tool message. The collector's return value decides whether validation continues.
  /// </summary>
  class ValidationMessages : IValidationObserver
  {
    ValidationErrors decorated;
    IGPMessages messages;
    bool stopOnError;

    public ValidationMessages(ValidationErrors decorated, IGPMessages messages, bool stopOnError)
    {
      this.decorated = decorated;
      this.messages = messages;
      this.stopOnError = stopOnError;
    }

    #region IValidationObserver Members

    public bool ValidationError(string variable, string message)
    {
      IGPMessage msg = new GPMessageClass();
      msg.Description = (variable + ": " + message).Trim();
      // Severity follows the stop flag: an error when stopping on errors, otherwise a warning.
      msg.Type = stopOnError ? esriGPMessageType.esriGPMessageTypeError : esriGPMessageType.esriGPMessageTypeWarning;

      messages.Add(msg);

      return decorated.ValidationError(variable, message);
    }

    #endregion
  }
}
