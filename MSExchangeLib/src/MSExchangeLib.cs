/*
 * Coclass interfaces: each CoClass attribute lets new AudioNotes() and the others create the
 * matching class object, typed as the interface. Each GUID repeats that of the interface it
 * extends, except PlayOnPhoneDlg, which carries its class's GUID. AudioNotes and ButtonBar also
 * expose events.
 */
namespace MSExchangeLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, CoClass(typeof(AudioNotesClass)), Guid("0D2E8C70-528A-4C40-91C5-B2EFF689E650")]
    public interface AudioNotes : IAudioNotes, _IAudioNotesEvents_Event
    {
    }

    [ComImport, ComConversionLoss, CoClass(typeof(AuthDlgClass)), Guid("1AAAD041-B805-41A9-B85E-80BF831ECA26")]
    public interface AuthDlg : IAuthDlg
    {
    }

    [ComImport, CoClass(typeof(ButtonBarClass)), Guid("C3691D6C-A96D-48BE-8A62-192A3D34BAF0")]
    public interface ButtonBar : IButtonBar, _IButtonBarEvents_Event
    {
    }

    [ComImport, CoClass(typeof(FormRegionContextClass)), Guid("A6823AD1-689E-4864-B426-95928140CE24")]
    public interface FormRegionContext : IFormRegionContext
    {
    }

    [ComImport, Guid("D50FED35-0A08-4B17-B3E0-A8DD0EDE375D"), ComConversionLoss, CoClass(typeof(PlayOnPhoneDlgClass))]
    public interface PlayOnPhoneDlg : IPlayOnPhoneDlg
    {
    }
}
