using System.Threading;
using System.Runtime.CompilerServices;


namespace LANTATRA.Radius
{
    /// <summary>
    /// This class implements a lock-less algorithm for memory pools.
    /// The algorithm is explained with details on: http://www.research.ibm.com/people/m/michael/podc-1996.pdf
    /// </summary>
    public class ObjectPool
    {
        PoolableObjectFactory objectFactory; // Used to create new objects
        PoolableObject headPtr; // head pointer to the pool
        PoolableObject tailPtr; // tail pointer to the pool
        long objectCount; // counts how many free objects are in the pool currently
        /// <summary>
        /// Constructs a new ObjectPool
        /// </summary>
        /// <param name="pof">The PoolableObjectFactory that will be used to create new objects</param>
        public ObjectPool(PoolableObjectFactory pof) 
        {
            objectFactory = pof;
            Init();
        }

        /// <summary>
        /// Adds a poolable object to the pool
        /// </summary>
        /// <param name="po">The PoolableObject that will be added to the pool</param>
        public void AddToPool(PoolableObject po) 
        {
            po.UnInitialize();
            PoolableObject tail, nxt;
            while (true)
            {
                tail = tailPtr;
                nxt = tail.LinkedObject;
                // Do just a simple test to see whether tail is the real tail pointer
                if (tail == tailPtr)
                {
                    if (nxt == null)
                    {
                        // At this stage we are sure that the tail is pointing to the real tail
                        if (Interlocked.CompareExchange(ref tail.LinkedObject, po, nxt) != nxt)
                            continue;
                        break;
                    }
                    else
                        // The tail is falling behind, try to advance it
                        Interlocked.CompareExchange(ref tailPtr, nxt, tail);
                }
            }
            // Try to link the new node in the end of the list
            // No need to check the return value here: If it fails, another thread
            // has already completed the operation of advancing the tail
            Interlocked.CompareExchange(ref tailPtr, po, tail);
            Interlocked.Increment(ref objectCount);
        }

        /// <summary>
        /// Gets a PoolableObject from the pool. The new PoolableObject is being
        /// initialized by calling the PoolableObject::Initialize() method before
        /// it is returned.
        /// </summary>
        /// <returns>A PoolableObject</returns>
        public PoolableObject GetObject() 
        {
            bool isEmpty = false;
            PoolableObject tail, head, nxt;
            while (true)
            {
                head = headPtr;
                tail = tailPtr; 
                nxt = head.LinkedObject;
                // Do just a simple check to avoid IBM's ABA problem
                if (head == headPtr)
                {
                    if (head == tail)
                    {
                        if (nxt == null)
                        {
                            isEmpty = true;
                            // There is nothing in the pool, we need to stop the loop
                            break;
                        }
                        // The tail is falling behind, try to advance it
                        Interlocked.CompareExchange(ref tailPtr, nxt, tail);
                    }
                    else
                    {
                        // We need to be sure if there's more then one thread that
                        // have a pointer to this node.
                        if (Interlocked.CompareExchange(ref headPtr, nxt, head) == head)
                            break;
                        // Otherwise this poolable is given to another thread
                    }
                }
            }
            if (isEmpty) 
            {// We just need to create a new object and return it
                head = objectFactory.CreatePoolableObject();
            }
            else
            {// Otherwise decrement the counter of objects in the pool and initialize it
                Interlocked.Decrement(ref objectCount);
                head.Initialize();
            }
            return head;
        }

        /// <summary>
        /// Clears the pool
        /// </summary>
        public void Clear() 
        {
            objectCount = 0;
            Init();
        }

        /// <summary>
        /// Gets the amount of objects currently inside the pool
        /// </summary>
        public long Count 
        {
            get { return objectCount; }
        }

        private void Init() 
        {
            headPtr = tailPtr = objectFactory.CreatePoolableObject();
        }
    }
}
