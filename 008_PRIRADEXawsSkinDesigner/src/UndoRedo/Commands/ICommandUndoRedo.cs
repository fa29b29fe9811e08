namespace PRIRADEX.aws.SkinDesigner.UndoRedo.Commands
{
    /// <summary>
    /// A change on a template that can be undone (UnExecute) and redone (Execute).
    /// </summary>
    public interface ICommandUndoRedo
    {
        void Execute();
        void UnExecute();
    }
}
