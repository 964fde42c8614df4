/*
 * Checks that event sources call every subscribed handler and stop calling one once it is removed,
 * by raising an event, unsubscribing a handler, raising again and comparing what each handler
 * recorded.
 */
using System.Collections.Generic;
using MSExchangeLib;
using MSExchangeServer;
using Xunit;

public class EventProviderTests
{
    [Fact]
    public void ButtonBarClickReachesEachAddedHandlerUntilItIsRemoved()
    {
        ButtonBar bar = new ButtonBarServer();
        var got = new List<string>();
        // Held in a variable because removal needs this same delegate, while the inline second
        // handler stays subscribed.
        _IButtonBarEvents_OnClickEventHandler first = id => got.Add("first " + id);
        bar.OnClick += first;
        bar.OnClick += id => got.Add("second " + id);

        ((ButtonBarServer)bar).Click(BUTTON_ID.EditNotesButtonId);
        bar.OnClick -= first;
        ((ButtonBarServer)bar).Click(BUTTON_ID.PlayOnPhoneButtonId);

        // The first click reaches both handlers in subscription order, and the second click
        // reaches only the one left.
        Assert.Equal(new[] { "first 2", "second 2", "second 1" }, got);
    }

    [Fact]
    public void AudioNotesChangeReachesTheHandlerUntilItIsRemoved()
    {
        AudioNotes notes = new AudioNotesServer();
        int first = 0, second = 0;
        _IAudioNotesEvents_OnChangeEventHandler handler = () => first++;
        notes.OnChange += handler;
        notes.OnChange += () => second++;

        ((AudioNotesServer)notes).Type("a");
        notes.OnChange -= handler;
        ((AudioNotesServer)notes).Type("b");

        Assert.Equal(1, first);
        Assert.Equal(2, second);
    }
}
