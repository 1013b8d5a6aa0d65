/* Stand-in for the one USER32 function that JVGet100 declares: GetInputState.
   Mono has no USER32; 001's App.config maps it to this library (libuser32.so).
   It answers that no mouse or keyboard input is waiting. */
int GetInputState(void)
{
    return 0;
}
